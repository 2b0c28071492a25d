''' <summary>
''' Named settings in the table parameter.
''' </summary>
Public Class Parameter

    ''' <summary>
    ''' The user's own row where there is one, else the row of user 0.
    ''' </summary>
    Public Shared Sub GetParameter(ByRef ds As DataSet, ByVal benutzerNr As Integer, ByVal name As String)
        Db.Fill(ds, "SELECT * FROM parameter WHERE name = @p1 AND benutzernr IN (@p0, 0) ORDER BY benutzernr = 0 LIMIT 1", _
            benutzerNr, name)
    End Sub

End Class
