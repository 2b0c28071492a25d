''' <summary>
''' Employees in the table mitarbeiter. The columns stand in the order of the values of Insert and
''' Update.
''' </summary>
Public Class Mitarbeiter

    ''' <summary>
    ''' Twenty-eight columns, paired by position with the values after the key in Insert and Update;
    ''' nachname goes to the column name. erstellt_am is not listed, so Update never touches it,
    ''' while Insert appends it as a twenty-ninth column.
    ''' </summary>
    Private Shared ReadOnly Spalten() As String = {"vorname", "name", "kurzzeichen", "anrede", "tgnummer", _
        "email", "fax", "telefon", "unterschrift_text", "sprache", "fuermandant", "showtip", "partnernr", _
        "mandantnr", "aktiv", "mailempfang", "edokamesasge", "funktion", "maildirektversenden", "rang", _
        "maildokumentrueckgang", "klassifizierung", "edoka_mail", "journalisierung", "gebmeldung", "mail_1", _
        "mutierer", "mutiert_am"}

    Public Shared Sub GetById(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM mitarbeiter WHERE mitarbeiternr = @p0", mitarbeiterNr)
    End Sub

    Public Shared Sub GetByTgNummer(ByVal tgNummer As String, ByRef ds As DataSet)
        ' A Nothing tgNummer is bound as NULL, and tgnummer = NULL matches no row. The table then
        ' comes back empty instead of listing employees without a number.
        Db.Fill(ds, "SELECT * FROM mitarbeiter WHERE tgnummer = @p0", tgNummer)
    End Sub

    ''' <summary>
    ''' All employees, or those with an active membership in the team or function group; 0 sets
    ''' no filter.
    ''' </summary>
    Public Shared Sub GetListe(ByVal teamNr As Integer, ByVal funktionsGruppeNr As Integer, ByRef ds As DataSet)
        ' Passing 0 switches a filter off: @p0 = 0 makes the first condition true for every row,
        ' otherwise EXISTS requires an active team_mitarbeiter row for that team. Example: teamNr
        ' 3 and funktionsGruppeNr 0 return every employee with an active membership in team 3,
        ' whatever his function groups. EXISTS keeps each employee to one row even with several
        ' matching memberships.
        Db.Fill(ds, "SELECT * FROM mitarbeiter m WHERE (@p0 = 0 OR EXISTS (SELECT 1 FROM team_mitarbeiter t " & _
            "WHERE t.mitarbeiternr = m.mitarbeiternr AND t.teamnr = @p0 AND t.aktiv)) " & _
            "AND (@p1 = 0 OR EXISTS (SELECT 1 FROM mitarbeiter_funktionsgruppe f " & _
            "WHERE f.mitarbeiternr = m.mitarbeiternr AND f.funktionsgruppenr = @p1 AND f.aktiv)) ORDER BY m.mitarbeiternr", _
            teamNr, funktionsGruppeNr)
    End Sub

    ''' <summary>
    ''' Returns the new employee's number.
    ''' </summary>
    Public Shared Function Insert(ByVal vorname As String, ByVal nachname As String, _
        ByVal kurzZeichen As String, ByVal anrede As String, ByVal tgNummer As String, _
        ByVal email As String, ByVal fax As String, ByVal telefon As String, ByVal unterschriftText As String, _
        ByVal spracheNr As Integer, ByVal fuerMandantNr As Integer, ByVal showTipp As Boolean, ByVal partnerNr As Integer, _
        ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal isMailEmpfang As Boolean, ByVal isEdokaMessage As Boolean, _
        ByVal funktion As String, ByVal isMailDirektVersenden As Boolean, ByVal rang As String, _
        ByVal isMailDokumentRueckgang As Boolean, ByVal klassifizierungNr As Integer, _
        ByVal isEdokaMail As Boolean, ByVal isJournalisierung As Boolean, ByVal isGebMeldung As Boolean, ByVal mail1 As String, ByVal mutierer As Integer) As Integer
        ' Twenty-seven arguments plus two Now values fill twenty-nine columns: the first Now lands
        ' in mutiert_am and the second in the appended erstellt_am. Each Now is read separately on
        ' the client, so the two stamps can differ slightly. The returned number comes from
        ' RETURNING mitarbeiternr.
        Return Db.Insert("mitarbeiter", "mitarbeiternr", Spalten.Concat(New String() {"erstellt_am"}).ToArray(), vorname, nachname, _
            kurzZeichen, anrede, tgNummer, email, fax, telefon, unterschriftText, spracheNr, fuerMandantNr, showTipp, partnerNr, _
            mandantNr, isAktiv, isMailEmpfang, isEdokaMessage, funktion, isMailDirektVersenden, rang, _
            isMailDokumentRueckgang, klassifizierungNr, isEdokaMail, isJournalisierung, isGebMeldung, mail1, mutierer, Now, Now)
    End Function

    Public Shared Sub Update(ByVal mitarbeiterNr As Integer, ByVal vorname As String, ByVal nachname As String, _
        ByVal kurzZeichen As String, ByVal anrede As String, ByVal tgNummer As String, _
        ByVal email As String, ByVal fax As String, ByVal telefon As String, ByVal unterschriftText As String, _
        ByVal spracheNr As Integer, ByVal fuerMandantNr As Integer, ByVal showTipp As Boolean, ByVal partnerNr As Integer, _
        ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal isMailEmpfang As Boolean, ByVal isEdokaMessage As Boolean, _
        ByVal funktion As String, ByVal isMailDirektVersenden As Boolean, ByVal rang As String, _
        ByVal isMailDokumentRueckgang As Boolean, ByVal klassifizierungNr As Integer, _
        ByVal isEdokaMail As Boolean, ByVal isJournalisierung As Boolean, ByVal isGebMeldung As Boolean, ByVal mail1 As String, ByVal mutierer As Integer)
        ' Here the single Now goes to mutiert_am and the key becomes @p28. The row count is
        ' dropped, so an unknown mitarbeiterNr passes without notice.
        Db.Update("mitarbeiter", "mitarbeiternr", mitarbeiterNr, Spalten, vorname, nachname, _
            kurzZeichen, anrede, tgNummer, email, fax, telefon, unterschriftText, spracheNr, fuerMandantNr, showTipp, partnerNr, _
            mandantNr, isAktiv, isMailEmpfang, isEdokaMessage, funktion, isMailDirektVersenden, rang, _
            isMailDokumentRueckgang, klassifizierungNr, isEdokaMail, isJournalisierung, isGebMeldung, mail1, mutierer, Now)
    End Sub

    ''' <summary>
    ''' Adds a profile marked as standard; the employee's other profiles lose the mark.
    ''' </summary>
    Public Shared Sub CreateNewStandardProfil(ByVal mitarbeiterNr As Integer, ByVal mutierer As Integer)
        ' Both statements go in one command and share @p0 and @p1. The UPDATE must run first,
        ' because it clears the mark only on rows that already have it, so the row inserted
        ' afterwards keeps standard = true. In the other order the new profile would lose its mark
        ' too. The new profile's number is not returned.
        Db.Execute("UPDATE profil SET standard = false, mutierer = @p1, mutiert_am = now() WHERE mitarbeiternr = @p0 AND standard; " & _
            "INSERT INTO profil (mitarbeiternr, standard, erstellt_am, mutiert_am, mutierer) VALUES (@p0, true, now(), now(), @p1)", _
            mitarbeiterNr, mutierer)
    End Sub

End Class
