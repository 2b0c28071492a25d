''' <summary>
''' Team memberships of employees in the table team_mitarbeiter.
''' </summary>
Public Class TeamMitarbeiter

    ''' <summary>
    ''' Seven columns matched by position to the values of Insert and Update. Insert appends
    ''' erstellt_am and two Now values, the first for mutiert_am and the second for erstellt_am.
    ''' </summary>
    Private Shared ReadOnly Spalten() As String = {"teamnr", "mitarbeiternr", "anteil", "mandantnr", "aktiv", "mutierer", "mutiert_am"}

    Public Shared Sub GetById(ByVal teamMitarbeiterNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM team_mitarbeiter WHERE teammitarbeiternr = @p0", teamMitarbeiterNr)
    End Sub

    Public Shared Sub GetListByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM team_mitarbeiter WHERE mitarbeiternr = @p0 ORDER BY teammitarbeiternr", mitarbeiterNr)
    End Sub

    Public Shared Sub Insert(ByVal teamNr As Integer, ByVal mitarbeiterNr As Integer, ByVal anteil As Integer, ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal mutierer As Integer)
        ' The new teammitarbeiternr from RETURNING is not passed back; a caller that needs it
        ' reads GetListByMitarbeiterNr.
        Db.Insert("team_mitarbeiter", "teammitarbeiternr", Spalten.Concat(New String() {"erstellt_am"}).ToArray(), _
            teamNr, mitarbeiterNr, anteil, mandantNr, isAktiv, mutierer, Now, Now)
    End Sub

    Public Shared Sub Update(ByVal teamMitarbeiterNr As Integer, ByVal teamNr As Integer, ByVal mitarbeiterNr As Integer, ByVal anteil As Integer, ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal mutierer As Integer)
        ' teamNr and mitarbeiterNr are written too, so this can move a membership; erstellt_am
        ' stays, and the key is bound as @p7.
        Db.Update("team_mitarbeiter", "teammitarbeiternr", teamMitarbeiterNr, Spalten, _
            teamNr, mitarbeiterNr, anteil, mandantNr, isAktiv, mutierer, Now)
    End Sub

    ''' <summary>
    ''' Removes the membership.
    ''' </summary>
    Public Shared Sub Delete(ByVal teamMitarbeiterNr As Integer, ByVal mutierer As Integer)
        ' Removes the row outright; to keep it while marking it inactive, use Update with isAktiv
        ' False.
        Db.Execute("DELETE FROM team_mitarbeiter WHERE teammitarbeiternr = @p0", teamMitarbeiterNr)
    End Sub

End Class
