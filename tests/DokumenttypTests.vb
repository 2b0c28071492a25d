''' <summary>
''' Checks that Dokumenttyp loads a type by number, saves a new type and then updates it, answers
''' who may change a type, shows a deleted type as inactive and reports a failed save. Four of the
''' five tests start from Gespeichert, which stores a fresh active type owned by 12 with changer 9.
''' </summary>
Public Class DokumenttypTests

    Private Function Gespeichert(ByVal bezeichnung As String) As Dokumenttyp
        Dim d As New Dokumenttyp
        d.Bezeichnung = bezeichnung
        d.IsAktiv = True
        d.Owner = 12
        d.IsFarbigArchiviert = True
        d.Save(9)
        Return d
    End Function

    <Fact>
    Public Sub LoadsTypeByNumberWithNullsAsNullReplaceValue()
        ' The insert sets only four columns, so beschreibung and the template number stay null in
        ' the table and must come back as the replace value.
        Dim nr = CInt(Run("INSERT INTO dokumenttyp (bezeichnung, aktiv, anzahl_tage, owner) VALUES ('Vertrag', true, 30, 12) RETURNING dokumenttypnr"))

        Dim d As New Dokumenttyp(nr)
        Assert.Equal(nr, d.DokumentTypNr)
        Assert.Equal("Vertrag", d.Bezeichnung)
        Assert.True(d.IsAktiv)
        Assert.Equal(30, d.AnzahlTage)
        ' NullReplaceValue is -1 in the tests' App.config.
        Assert.Equal("-1", d.Beschreibung)
        Assert.Equal(-1, d.OfficeVorlageNr)
    End Sub

    <Fact>
    Public Sub SavesNewTypeThenUpdatesIt()
        Dim d = Gespeichert("Brief")
        Assert.True(d.DokumentTypNr > 0)

        d.Bezeichnung = "Brief geändert"
        d.Save(9)

        Dim geladen As New Dokumenttyp(d.DokumentTypNr)
        Assert.Equal("Brief geändert", geladen.Bezeichnung)
        Assert.True(geladen.IsFarbigArchiviert)
        Assert.Equal(12, geladen.Owner)
        Assert.Equal(9, geladen.Mutierer)
    End Sub

    <Fact>
    Public Sub OwnerOrPar00MayChangeType()
        ' The owner is 12, so a third argument of 12 or a second argument of 12 grants the right,
        ' while 0 and 5 together match neither.
        Dim nr = Gespeichert("Berechtigt").DokumentTypNr
        Assert.True(Dokumenttyp.IsMitarbeiterBerechtigt(nr, 0, 12))
        Assert.True(Dokumenttyp.IsMitarbeiterBerechtigt(nr, 12, 5))
        Assert.False(Dokumenttyp.IsMitarbeiterBerechtigt(nr, 0, 5))
    End Sub

    <Fact>
    Public Sub DeletedTypeLoadsInactive()
        Dim d = Gespeichert("Zu löschen")
        d.Delete(9)
        Assert.False(New Dokumenttyp(d.DokumentTypNr).IsAktiv)
    End Sub

    <Fact>
    Public Sub FailedSaveRaisesDokumentartExceptionWithText40000()
        Dim d = Gespeichert("Verschwunden")
        ' With the row removed underneath the object, Save is expected to fail with the same text
        ' that StammdatenTests reads as message 40000.
        Run("DELETE FROM dokumenttyp WHERE dokumenttypnr = @p0", d.DokumentTypNr)

        Dim ex = Assert.Throws(Of DokumentartException)(Sub() d.Save(9))
        Assert.Equal("Fehler beim Speichern.", ex.Message)
    End Sub

End Class
