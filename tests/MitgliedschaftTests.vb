''' <summary>
''' Takes a team membership through save, list, load, change and delete, and a function-group
''' membership through insert, list, switching off and delete. Each test uses a fresh employee and a
''' fresh team or group from the Sql module.
''' </summary>
Public Class MitgliedschaftTests

    <Fact>
    Public Sub SavesLoadsAndDeletesTeamMembership()
        Dim ma = NeuerMitarbeiter("Mitglied")
        Dim teamNr = NeuesTeam("Mitglieder")
        Dim neu As New TeamMitarbeiter
        neu.Team = New Team(teamNr)
        neu.MitarbeiterNr = ma.MitarbeiterNr
        neu.Anteil = 50
        neu.IsAktiv = True
        neu.Save(1)

        Dim ds As New DataSet
        TeamMitarbeiter.GetListe(ma.MitarbeiterNr, ds)
        ' Single asserts that the new employee has exactly one membership, and the steps below
        ' reload it by this number.
        Dim nr = Nummern(ds, "teammitarbeiternr").Single()
        Dim geladen As New TeamMitarbeiter(nr)
        Assert.Equal(teamNr, geladen.Team.TeamNr)
        Assert.Equal(50, geladen.Anteil)

        geladen.Anteil = 80
        geladen.Save(1)
        Assert.Equal(80, New TeamMitarbeiter(nr).Anteil)

        TeamMitarbeiter.Delete(nr, 1)
        ' Loading a deleted membership yields -1 as its number, and that is how the test detects
        ' the delete.
        Assert.Equal(-1, New TeamMitarbeiter(nr).TeamMitarbeiterNr)
    End Sub

    <Fact>
    Public Sub AddsListsSwitchesOffAndDeletesFunctionGroupMembership()
        Dim ma = NeuerMitarbeiter("Gruppe")
        Dim gruppeNr = NeueFunktionsgruppe("Mitglieder")
        MitarbeiterFunktionsgruppe.Insert(ma.MitarbeiterNr, gruppeNr, 1)

        Dim ds As New DataSet
        MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(ma.MitarbeiterNr, ds)
        Dim r = ds.Tables(0).Rows.Cast(Of DataRow)().Single()
        Assert.Equal(gruppeNr, CInt(r("funktionsgruppenr")))
        Assert.True(CBool(r("aktiv")))
        Dim nr = CInt(r("mitarbeiter_funktionsgruppenr"))

        MitarbeiterFunktionsgruppe.SetAktiv(nr, False, 1)
        Dim perGruppe As New DataSet
        Mitarbeiter.GetListeByFunktionsGruppeNr(gruppeNr, perGruppe)
        ' Switching the membership off is enough to drop the employee from the group's employee
        ' list.
        Assert.Empty(perGruppe.Tables(0).Rows)

        MitarbeiterFunktionsgruppe.Delete(nr, 1)
        Dim danach As New DataSet
        MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(ma.MitarbeiterNr, danach)
        Assert.Empty(danach.Tables(0).Rows)
    End Sub

End Class
