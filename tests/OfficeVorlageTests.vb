''' <summary>
''' Checks that an OfficeVorlage with application 4 and a barcode is saved, loaded, changed and
''' marked inactive by Delete, and that saving after its row has vanished raises
''' DokumentartException.
''' </summary>
Public Class OfficeVorlageTests

    Private Function Gespeichert() As OfficeVorlage
        Dim v As New OfficeVorlage
        v.Bezeichnung = "Brief"
        v.IsAktiv = True
        v.Anwendung = New Anwendung(4)
        ' The third value comes back as Width and the flag as IsHorizontal, and the other numbers
        ' are not checked.
        v.BarcodeMember = New OfficeVorlage.BarcodeTyp(10, 20, 30, 40, True)
        v.Save(1)
        Return v
    End Function

    <Fact>
    Public Sub SavesNewTemplateAndLoadsIt()
        Dim nr = Gespeichert().OfficeVorlageNr
        Assert.True(nr > 0)

        Dim geladen As New OfficeVorlage(nr)
        Assert.Equal("Brief", geladen.Bezeichnung)
        Assert.Equal(4, geladen.Anwendung.AnwendungsNr)
        Assert.Equal(30, geladen.BarcodeMember.Width)
        Assert.True(geladen.BarcodeMember.IsHorizontal)
    End Sub

    <Fact>
    Public Sub ChangedTemplateIsStoredAndDeleteMarksItInactive()
        Dim v As New OfficeVorlage(Gespeichert().OfficeVorlageNr)
        v.Bezeichnung = "Brief neu"
        v.Save(1)
        Assert.Equal("Brief neu", New OfficeVorlage(v.OfficeVorlageNr).Bezeichnung)

        v.Delete(1)
        Assert.False(New OfficeVorlage(v.OfficeVorlageNr).IsAktiv)
    End Sub

    <Fact>
    Public Sub FailedUpdateRaisesDokumentartException()
        Dim v = Gespeichert()
        ' The row is removed behind the object, so its next Save is expected to fail with message
        ' text 40000.
        Run("DELETE FROM office_vorlage WHERE office_vorlagenr = @p0", v.OfficeVorlageNr)

        Dim ex = Assert.Throws(Of DokumentartException)(Sub() v.Save(1))
        Assert.Equal("Fehler beim Speichern.", ex.Message)
    End Sub

End Class
