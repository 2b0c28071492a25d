' Looks up an employee's profiles through the data layer and picks the one flagged as standard.
' The lookup raises a ProfilException when it gets no table back, and GetStandardProfilNr builds
' on that lookup.
Imports System
Imports System.Data
Imports EDOKALib.DataAccess
Imports QUAVARELLib.Errorhandling

''' <summary>
''' Pairs a numeric code with a text, and Message returns the text; the only code raised in this
''' file is 1, for an employee without profiles.
''' </summary>
Public Class ProfilException
    Inherits System.Exception

    Private _number As Integer
    Private _description As String

    Public Sub New(ByVal number As Integer, ByVal description As String)
        _number = number
        _description = description
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Number() As Integer
        Get
            Return _number
        End Get
    End Property
End Class

'----- Profil ------------------------------------------------------------------------------------------------------------
Public Class Profil
    Public Shared Function GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef dt As DataTable)
        Try
            Dim ds As New DataSet

            EDOKALib.DataAccess.Profil.GetListeByMitarbeiterNr(mitarbeiterNr, ds)

            ' Only a data set without any table counts as having no profiles; a table with zero
            ' rows is handed back as it is.
            If ds.Tables.Count = 0 Then
                TraceHelper.Msg("EdokaLib.Profil.GetListeByMitarbeiterNr", "Der Mitarbeiter mit der Nr " & mitarbeiterNr & " hat keine Profile", Diagnostics.TraceLevel.Info)
                ' Thrown inside the Try, so the Catch below logs it a second time at Error level
                ' before rethrowing it.
                Throw (New ProfilException(1, "Der Mitarbeiter mit der Nr " & mitarbeiterNr & " hat keine Profile"))

            End If
            dt = ds.Tables(0)
        Catch ex As Exception
            TraceHelper.Msg("EdokaLib.Profil.GetListeByMitarbeiterNr", ex.Message & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Function

    Public Shared Function GetStandardProfilNr(ByVal mitarbeiterNr As Integer) As Integer
        Try
            Dim dt As New DataTable
            Dim i As Integer

            GetListeByMitarbeiterNr(mitarbeiterNr, dt)

            ' The first row whose standard column is True wins. If no row is flagged, or the table
            ' has no rows, the loop ends and the function returns 0, the Integer default.
            For i = 0 To dt.Rows.Count - 1
                If dt.Rows(i)("standard") = True Then
                    Return dt.Rows(i)("profilnr")
                End If
            Next

        Catch ex As Exception
            TraceHelper.Msg("EdokaLib.Profil.GetStandardProfilNr", ex.Message & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Function

End Class
