''' <summary>
''' Teams in the table team.
''' </summary>
Public Class Team

    Public Shared Sub GetById(ByVal teamNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM team WHERE teamnr = @p0", teamNr)
    End Sub

    Public Shared Sub GetListe(ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM team ORDER BY teamnr")
    End Sub

    ''' <summary>
    ''' The teams in which the employee has an active membership.
    ''' </summary>
    Public Shared Sub GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT t.* FROM team t JOIN team_mitarbeiter tm ON tm.teamnr = t.teamnr " & _
            "WHERE tm.mitarbeiternr = @p0 AND tm.aktiv ORDER BY t.teamnr", mitarbeiterNr)
    End Sub

End Class
