Imports EDOKALib.BusinessFacade

''' <summary>
''' Saves a new employee with a standard profile and prints him:
''' Example.exe Vorname Nachname TgNummer
''' </summary>
Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("Aufruf: Example.exe Vorname Nachname TgNummer")
            Return 1
        End If

        Dim ma As New Mitarbeiter
        ma.Vorname = args(0)
        ma.Nachname = args(1)
        ma.TGNummer = args(2)
        ma.IsAktiv = True
        ma.Save(0)
        ma.CreateNewStandardProfil(0)

        Console.WriteLine("Mitarbeiter {0}: {1}, Standardprofil {2}", ma.MitarbeiterNr, ma.AnzeigeName, Profil.GetStandardProfilNr(ma.MitarbeiterNr))
        Return 0
    End Function

End Module
