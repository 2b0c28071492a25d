''' <summary>
''' Checks how Mitarbeiter loads, lists employees by team and by function group, and saves with team
''' and function-group data sets whose rows are checked against the classification's required and
''' forbidden flags. Teams and Funktionsgruppen build those data sets from the table shape the list
''' methods return plus one added row. The Sql module supplies the teams, groups and
''' classifications. Because the database is shared, the tests compare fresh numbers or check
''' membership instead of expecting fixed counts.
''' </summary>
Public Class MitarbeiterTests

    ''' <summary>
    ''' A team data set as Mitarbeiter.Save reads it, with one added row.
    ''' </summary>
    Private Function Teams(ByVal teamNr As Integer, ByVal aktiv As Boolean) As DataSet
        Dim ds As New DataSet
        ' The list for -1 gives a table with the columns Save reads, and the test row is then
        ' added to it.
        TeamMitarbeiter.GetListe(-1, ds)
        Dim r = ds.Tables(0).NewRow()
        r("teamnr") = teamNr
        r("anteil") = 100
        r("mandantnr") = 1
        ' aktiv decides whether the row counts, because the required-team check ignores an
        ' inactive row.
        r("aktiv") = aktiv
        ds.Tables(0).Rows.Add(r)
        Return ds
    End Function

    ''' <summary>
    ''' A function-group data set with one added row; its mitarbeiternr stays empty.
    ''' </summary>
    Private Function Funktionsgruppen(ByVal funktionsGruppeNr As Integer, ByVal aktiv As Boolean) As DataSet
        Dim ds As New DataSet
        MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(-1, ds)
        Dim r = ds.Tables(0).NewRow()
        r("funktionsgruppenr") = funktionsGruppeNr
        r("aktiv") = aktiv
        ds.Tables(0).Rows.Add(r)
        Return ds
    End Function

    <Fact>
    Public Sub LoadsEmployeeByNumberAndByTgNummer()
        Dim neu As New Mitarbeiter
        neu.Vorname = "Anna"
        neu.Nachname = "Keller"
        neu.TGNummer = "TG-LOAD"
        neu.Save(7)

        Dim perNummer As New Mitarbeiter(neu.MitarbeiterNr)
        Dim perTg As New Mitarbeiter("TG-LOAD")
        ' The display name joins Nachname and Vorname with a space, and the changer is the number
        ' that was given to Save.
        Assert.Equal("Keller Anna", perNummer.AnzeigeName)
        Assert.Equal(7, perNummer.MutiererMitarbeiterNr)
        Assert.Equal(neu.MitarbeiterNr, perTg.MitarbeiterNr)
    End Sub

    <Fact>
    Public Sub ListsEmployeesAllByTeamAndByFunctionGroup()
        Dim imTeam = NeuerMitarbeiter("Imteam")
        Dim inGruppe = NeuerMitarbeiter("Ingruppe")
        Dim teamNr = NeuesTeam("Liste")
        Dim gruppeNr = NeueFunktionsgruppe("Liste")
        Dim tm As New TeamMitarbeiter
        tm.Team = New Team(teamNr)
        tm.MitarbeiterNr = imTeam.MitarbeiterNr
        tm.IsAktiv = True
        tm.Save(1)
        ' One employee joins only the team and the other only the group, so each filtered list
        ' must hold exactly one number while the full list holds both.
        MitarbeiterFunktionsgruppe.Insert(inGruppe.MitarbeiterNr, gruppeNr, 1)

        Dim alle As New DataSet, perTeam As New DataSet, perGruppe As New DataSet
        Mitarbeiter.GetListe(alle)
        Mitarbeiter.GetListeByTeamNr(teamNr, perTeam)
        Mitarbeiter.GetListeByFunktionsGruppeNr(gruppeNr, perGruppe)
        Assert.Contains(imTeam.MitarbeiterNr, Nummern(alle, "mitarbeiternr"))
        Assert.Contains(inGruppe.MitarbeiterNr, Nummern(alle, "mitarbeiternr"))
        Assert.Equal({imTeam.MitarbeiterNr}, Nummern(perTeam, "mitarbeiternr"))
        Assert.Equal({inGruppe.MitarbeiterNr}, Nummern(perGruppe, "mitarbeiternr"))
    End Sub

    <Fact>
    Public Sub SavesNewEmployeeWithTeamAndFunctionGroupThenChangesHisShare()
        Dim teamNr = NeuesTeam("Speichern")
        Dim gruppeNr = NeueFunktionsgruppe("Speichern")
        Dim ma As New Mitarbeiter
        ma.Nachname = "Neu"
        ' This classification needs both a team and a function group, so the save below passes
        ' only because both data sets carry an active row.
        ma.KlassifizierungNr = NeueKlassifizierung("Beides", True, True)
        ma.Save(Teams(teamNr, True), Funktionsgruppen(gruppeNr, True), 1)

        Dim perTeam As New DataSet, perGruppe As New DataSet
        Mitarbeiter.GetListeByTeamNr(teamNr, perTeam)
        Mitarbeiter.GetListeByFunktionsGruppeNr(gruppeNr, perGruppe)
        Assert.Equal({ma.MitarbeiterNr}, Nummern(perTeam, "mitarbeiternr"))
        Assert.Equal({ma.MitarbeiterNr}, Nummern(perGruppe, "mitarbeiternr"))

        Dim dsTeams As New DataSet, dsGruppen As New DataSet
        TeamMitarbeiter.GetListe(ma.MitarbeiterNr, dsTeams)
        MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(ma.MitarbeiterNr, dsGruppen)
        ' The share is changed in the loaded data set and saved again, and it must then update the
        ' existing membership, which is read back through its own number.
        dsTeams.Tables(0).Rows(0)("anteil") = 60
        ma.Save(dsTeams, dsGruppen, 1)
        Assert.Equal(60, New TeamMitarbeiter(Nummern(dsTeams, "teammitarbeiternr")(0)).Anteil)

        ' A team row that the user deleted no longer counts.
        dsTeams.Tables(0).Rows(0).Delete()
        ' After its only team row is deleted, an employee whose classification needs a team can no
        ' longer be saved.
        Assert.Throws(Of MitarbeiterException)(Sub() ma.Save(dsTeams, dsGruppen, 1))
    End Sub

    <Fact>
    Public Sub RequiredTeamOrFunctionGroupMissingRaisesItsText()
        Dim ma As New Mitarbeiter
        ma.Nachname = "Pflicht"
        ma.TGNummer = "TG-PFLICHT"
        ma.KlassifizierungNr = NeueKlassifizierung("Pflicht", True, True)

        ' An inactive team row does not count.
        Dim ex = Assert.Throws(Of MitarbeiterException)(Sub() ma.Save(Teams(NeuesTeam("Inaktiv"), False), Nothing, 1))
        Assert.Equal("Der Klassifizierung Pflicht muss mindestens ein Team zugewiesen sein.", ex.Message)

        ' With an active team the team check passes, and the missing function group, given as
        ' Nothing, raises the next text.
        ex = Assert.Throws(Of MitarbeiterException)(Sub() ma.Save(Teams(NeuesTeam("Aktiv"), True), Nothing, 1))
        Assert.Equal("Der Klassifizierung Pflicht muss mindestens eine Funktionsgruppe zugewiesen sein.", ex.Message)
        ' Neither failed save stored the employee.
        Assert.Equal(0, New Mitarbeiter("TG-PFLICHT").MitarbeiterNr)
    End Sub

    <Fact>
    Public Sub ForbiddenTeamOrFunctionGroupGivenRaisesItsText()
        Dim ma As New Mitarbeiter
        ma.Nachname = "Frei"
        ' Neither flag is set, and the saves below show that active teams or groups are refused,
        ' not merely left optional.
        ma.KlassifizierungNr = NeueKlassifizierung("Frei", False, False)
        Dim gruppeNr = NeueFunktionsgruppe("Verboten")

        Dim ex = Assert.Throws(Of MitarbeiterException)(Sub() ma.Save(Teams(NeuesTeam("Verboten"), True), Nothing, 1))
        Assert.Equal("Bei der Klassifizierung Frei dürfen keine Teams zugewiesen werden.", ex.Message)

        ' Nothing for the teams is accepted here, so only the active function-group row causes the
        ' refusal.
        ex = Assert.Throws(Of MitarbeiterException)(Sub() ma.Save(Nothing, Funktionsgruppen(gruppeNr, True), 1))
        Assert.Equal("Bei der Klassifizierung Frei dürfen keine Funktionsgruppen zugewiesen werden.", ex.Message)

        ' An inactive row does not count, and it is not stored.
        ma.Save(Nothing, Funktionsgruppen(gruppeNr, False), 1)
        Dim gruppen As New DataSet
        MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(ma.MitarbeiterNr, gruppen)
        Assert.Empty(gruppen.Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub NewStandardProfileTakesTheMarkFromTheOldOne()
        Dim ma = NeuerMitarbeiter("Profil")
        ' A second standard profile must leave two profiles, and the standard mark moves to the
        ' newer one, which the list returns second.
        ma.CreateNewStandardProfil(1)
        ma.CreateNewStandardProfil(1)

        Dim dt As New DataTable
        Profil.GetListeByMitarbeiterNr(ma.MitarbeiterNr, dt)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(CInt(dt.Rows(1)("profilnr")), Profil.GetStandardProfilNr(ma.MitarbeiterNr))
        ' An employee without any profile gives 0 as the standard profile number.
        Assert.Equal(0, Profil.GetStandardProfilNr(NeuerMitarbeiter("Ohne").MitarbeiterNr))
    End Sub

End Class
