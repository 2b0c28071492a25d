''' <summary>
''' Function-group memberships of employees in the table mitarbeiter_funktionsgruppe.
''' </summary>
Public Class MitarbeiterFunktionsgruppe

    ''' <summary>
    ''' Adds an active membership.
    ''' </summary>
    Public Shared Sub Insert(ByVal mitarbeiterNr As Integer, ByVal funktionsGruppeNr As Integer, ByVal mutierer As Integer)
        ' Nothing here looks for an existing membership of the same pair, so a repeated call
        ' reaches the database as a second INSERT.
        Db.Execute("INSERT INTO mitarbeiter_funktionsgruppe (mitarbeiternr, funktionsgruppenr, aktiv, erstellt_am, mutiert_am, mutierer) " & _
            "VALUES (@p0, @p1, true, now(), now(), @p2)", mitarbeiterNr, funktionsGruppeNr, mutierer)
    End Sub

    Public Shared Sub SetAktiv(ByVal mitarbeiterFunktionsGruppeNr As Integer, ByVal isAktiv As Boolean, ByVal mutierer As Integer)
        ' Deactivating keeps the row, and Mitarbeiter.GetListe then no longer counts it for its
        ' function-group filter. An unknown number changes no row and raises nothing.
        Db.Execute("UPDATE mitarbeiter_funktionsgruppe SET aktiv = @p1, mutierer = @p2, mutiert_am = now() " & _
            "WHERE mitarbeiter_funktionsgruppenr = @p0", mitarbeiterFunktionsGruppeNr, isAktiv, mutierer)
    End Sub

    ''' <summary>
    ''' Removes the membership.
    ''' </summary>
    Public Shared Sub Delete(ByVal mitarbeiterFunktionsGruppeNr As Integer, ByVal mutierer As Integer)
        ' Removes the row outright, unlike SetAktiv, which keeps it with aktiv false.
        Db.Execute("DELETE FROM mitarbeiter_funktionsgruppe WHERE mitarbeiter_funktionsgruppenr = @p0", mitarbeiterFunktionsGruppeNr)
    End Sub

    Public Shared Sub GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        ' Lists active and inactive memberships alike, in key order.
        Db.Fill(ds, "SELECT * FROM mitarbeiter_funktionsgruppe WHERE mitarbeiternr = @p0 ORDER BY mitarbeiter_funktionsgruppenr", mitarbeiterNr)
    End Sub

End Class
