''' <summary>
''' The application that an Office template belongs to, known by its number.
''' </summary>
Public Class Anwendung

    Private _anwendungsNr As Integer

    Public Sub New(ByVal anwendungsNr As Integer)
        _anwendungsNr = anwendungsNr
    End Sub

    Public ReadOnly Property AnwendungsNr() As Integer
        Get
            Return _anwendungsNr
        End Get
    End Property

End Class
