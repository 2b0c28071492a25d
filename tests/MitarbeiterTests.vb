Public Class MitarbeiterTests

    <Fact>
    Public Sub LoadsEmployeeByNumberAndByTgNummer()
        Dim neu As New Mitarbeiter
        neu.Vorname = "Anna"
        neu.Nachname = "Keller"
        neu.TGNummer = "TG-LOAD"
        neu.Save(7)

        Dim perNummer As New Mitarbeiter(neu.MitarbeiterNr)
        Dim perTg As New Mitarbeiter("TG-LOAD")
        Assert.Equal("Keller Anna", perNummer.AnzeigeName)
        Assert.Equal(7, perNummer.MutiererMitarbeiterNr)
        Assert.Equal(neu.MitarbeiterNr, perTg.MitarbeiterNr)
    End Sub

End Class
