#Region "DokumentartException"
''' <summary>
''' Raised when a document type or an Office template cannot be saved. Like OfficeVorlageException,
''' it keeps the message in its own field and overrides Message.
''' </summary>
Public Class DokumentartException
    Inherits System.Exception
    Private _message As String

    ''' <summary>
    ''' The numbers of the message texts for these errors.
    ''' </summary>
    Public Enum DokumentartError
        FehlerBeimSpeichern = 40000
    End Enum

    Public Sub New(ByVal message As String)
        MyBase.New()
        _message = message
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property
End Class
#End Region
