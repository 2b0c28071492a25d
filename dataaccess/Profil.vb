''' <summary>
''' Profiles in the table profil.
''' </summary>
Public Class Profil

    Public Shared Sub GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM profil WHERE mitarbeiternr = @p0 ORDER BY profilnr", mitarbeiterNr)
    End Sub

End Class
