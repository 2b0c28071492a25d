''' <summary>
''' Checks the master data the business classes only read: classifications, message texts with their
''' cache and their not-found sentence, parameters per user, function groups, teams and the stored
''' grid column settings. Each test inserts its own rows through the Sql module. The message texts
''' use the numbers 90001, 90002 and 90999, apart from text 40000, which the save tests also expect.
''' </summary>
Public Class StammdatenTests

    <Fact>
    Public Sub LoadsClassificationAndListsThemAll()
        Dim nr = NeueKlassifizierung("Kader", True, False)

        Dim k As New Klassifizierung(nr)
        Assert.Equal(nr, k.KlassenId)
        Assert.Equal("Kader", k.Bezeichnung)
        Assert.True(k.IsTeamZwingend)
        Assert.False(k.IsFunktionsgruppeZwingend)

        Dim ds As New DataSet
        Klassifizierung.GetListe(ds)
        Assert.Contains(nr, Nummern(ds, "klassenid"))
    End Sub

    <Fact>
    Public Sub ReadsMessageTextByNumber()
        Assert.Equal("Fehler beim Speichern.", Meldungstext.GetInhaltById(40000))

        ' A text whose other columns are empty is still read.
        Run("INSERT INTO meldungstext (meldungstextnr, inhalt) VALUES (90002, 'Nur Inhalt')")
        Assert.Equal("Nur Inhalt", Meldungstext.GetInhaltById(90002))
    End Sub

    <Fact>
    Public Sub MissingMessageTextGivesNotFoundSentence()
        ' When no text has the given number, the returned sentence names that id.
        Assert.Equal("Der MeldungsText mit der Id 90999 wurde nicht gefunden.", Meldungstext.GetInhaltById(90999))
    End Sub

    <Fact>
    Public Sub CachedMessageTextIsReadOnce()
        ' CacheMeldungstexte is 1 in the tests' App.config.
        Run("INSERT INTO meldungstext VALUES (90001, 1, 'Erste Fassung', '', true, now(), now(), 0, 0)")
        ' The first read fills the cache, so the update below must not be seen by the second read.
        Assert.Equal("Erste Fassung", Meldungstext.GetInhaltById(90001))

        Run("UPDATE meldungstext SET inhalt = 'Zweite Fassung' WHERE meldungstextnr = 90001")
        Assert.Equal("Erste Fassung", Meldungstext.GetInhaltById(90001))
    End Sub

    <Fact>
    Public Sub ParameterOfTheUserWinsElseUserZero()
        Dim insert = "INSERT INTO parameter (benutzernr, name, wert, datentyp, beschreibung, aktiv, mutiererid, mutiertam) " & _
            "VALUES (@p0, 'Ablage', @p1, 2, '', true, 0, now())"
        ' User 0 holds the general value and user 5 holds its own; user 6 has none, so it falls
        ' back to user 0.
        Run(insert, 0, "allgemein")
        Run(insert, 5, "eigene")

        Dim eigener As New Parameter("Ablage", 5)
        Assert.Equal("eigene", eigener.Wert)
        ' The stored datentyp 2 is expected back as Datentyp.String.
        Assert.Equal(Parameter.Datentyp.String, eigener.Typ)
        Assert.Equal("allgemein", New Parameter("Ablage", 6).Wert)
    End Sub

    <Fact>
    Public Sub ListsFunctionGroups()
        Dim nr = NeueFunktionsgruppe("Beratung")
        Dim ds As New DataSet
        Funktionsgruppe.GetListe(ds)
        Assert.Contains(nr, Nummern(ds, "funktionsgruppenr"))
    End Sub

    <Fact>
    Public Sub LoadsTeamAndListsAllAndAnEmployeesTeams()
        Dim nr = NeuesTeam("Kredit")
        Dim t As New Team(nr)
        Assert.Equal("Kredit", t.Bezeichnung)
        Assert.Equal(4400, t.KostenstellenNr)

        Dim ma = NeuerMitarbeiter("Teamliste")
        Dim tm As New TeamMitarbeiter
        tm.Team = t
        tm.MitarbeiterNr = ma.MitarbeiterNr
        tm.IsAktiv = True
        tm.Save(1)

        Dim alle As New DataSet, seine As New DataSet
        Team.GetListe(alle)
        Team.GetListeByMitarbeiterNr(ma.MitarbeiterNr, seine)
        Assert.Contains(nr, Nummern(alle, "teamnr"))
        ' Only the membership saved above links the new employee to a team, so his list holds just
        ' this team.
        Assert.Equal({nr}, Nummern(seine, "teamnr"))
    End Sub

    <Fact>
    Public Sub FillsGridColumnsInDisplayOrder()
        Dim insert = "INSERT INTO spalten (tabelle, spalte, tabellenspalte, alshacken, breite, reihenfolge) VALUES ('Dokumente', @p0, @p1, @p2, @p3, @p4)"
        Run(insert, "Aktiv", "aktiv", True, 40, 2)
        ' Name is inserted second but has reihenfolge 1, so it must become the first grid column.
        Run(insert, "Name", "bezeichnung", False, 120, 1)
        Dim grid As New C1.Win.C1TrueDBGrid.C1TrueDBGrid

        Spalten.FillGridColumns("Dokumente", grid)

        Assert.Equal("Name", grid.Columns(0).Caption)
        Assert.Equal("bezeichnung", grid.Columns(0).DataField)
        ' alshacken decides the presentation: False leaves Name without a checkbox, and True gives
        ' Aktiv one.
        Assert.NotEqual(C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox, grid.Columns(0).ValueItems.Presentation)
        Assert.Equal(C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox, grid.Columns(1).ValueItems.Presentation)
        Assert.Equal(2, grid.Splits(0).DisplayColumns.Count)
        ' The display width comes from breite.
        Assert.Equal(120, grid.Splits(0).DisplayColumns(0).Width)
        Assert.True(grid.Splits(0).DisplayColumns(1).Visible)

        ' A table without stored settings leaves the grid as it is.
        Spalten.FillGridColumns("Unbekannt", grid)
        ' Name still being first shows that the earlier columns were kept.
        Assert.Equal("Name", grid.Columns(0).Caption)
    End Sub

End Class
