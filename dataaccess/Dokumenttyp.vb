''' <summary>
''' Document types in the table dokumenttyp. The columns stand in the order of the values of Add
''' and Update.
''' </summary>
Public Class Dokumenttyp

    Private Shared ReadOnly Spalten() As String = {"bezeichnung", "beschreibung", "zu_vercolden", _
        "zu_retournieren", "eingang_ersetzt_ausgang", "wird_importiert", "anzahl_tage", "dbearbeitungszeit", _
        "tage_mutation", "partnersaldierung_statusalt", "wird_nicht_geloescht", "vertrauliches_dokument", _
        "unterschrift_links", "unterschrift_rechts", "monate_bis_zur_archivierung", "aufbewahrungsfrist_elektronisch", _
        "aufbewahrungsfrist_physisch", "mandantnr", "aktiv", "erstellt_am", "mutiert_am", "mutierer", "office_vorlagenr", _
        "dokumentart_kundendossier", "dokumentart_neuerstellung", "dokumentart_retournierung", "dokumentart_coldausgang", _
        "dokumentart_coldeingang", "dokumentart_host", "dokumentart_weitere", "dokumentart_nativ", "prozessnr", "prozessnr1", _
        "amsdokument", "hostdokument", "hostdokumenttyp", "cold_folder", "physisches_archiv", "dokumentstatus", _
        "dokument_wird_erstellt", "dokument_wird_retourniert", "cold_ersetzen", "email_versand", "funktionen_zuweisen", _
        "dokumentstatus_barcode", "nurnative", "owner", "vertrag", "objektbezeichnungnr", "bedingtretournierbar", _
        "doktypbedingteretournierung", "tagebisvernichtungbedingteretournierung", "anzeigezurdokumenterstellung", _
        "kundendokument", "sb", "sbimport", "sbedituser", "sbnur", "bezeichnungmut", "istfarbigarchiviert"}

    ''' <summary>
    ''' Fills the caller's DataSet and never reassigns it despite ByRef, so ds must already be an
    ''' instance. A number without a row still yields a table, with zero rows, for which
    ''' Tools.ValidateDS returns False.
    ''' </summary>
    Public Shared Sub GetDokumenttyp(ByRef ds As DataSet, ByVal dokumentTypNr As Int32)
        ' The number is bound as @p0, so it reaches the server as a parameter value, not as text
        ' spliced into the SQL.
        Db.Fill(ds, "SELECT * FROM dokumenttyp WHERE dokumenttypnr = @p0", dokumentTypNr)
    End Sub

    ''' <summary>
    ''' Inserts the type, sets dokumentTypNr to its new number and returns 0.
    ''' </summary>
    Public Shared Function Add(ByRef dokumentTypNr As Int32, ByVal bezeichnung As String, ByVal beschreibung As String, ByVal zuVercolden As Boolean, _
        ByVal isZuRetournieren As Boolean, ByVal isEingangErsetztAusgang As Boolean, ByVal isWirdImportiert As Boolean, ByVal anzahlTage As Int32, ByVal dBearbeitungsZeit As Int32, _
        ByVal tageMutation As Int32, ByVal isPartnerSaldierungStatusAlt As Boolean, ByVal isWirdNichtGeloescht As Boolean, ByVal isVertraulichesDokument As Boolean, _
        ByVal isUnterschriftLinks As Boolean, ByVal isUnterschriftRechts As Boolean, ByVal monateBisZurArchivierung As Int32, ByVal aufbewahrungsFristElektronisch As Int32, _
        ByVal aufbewahrungsFristPhysisch As Int32, ByVal mandantNr As Int32, ByVal isAktiv As Boolean, ByVal erstelltAm As DateTime, ByVal mutiertAm As DateTime, ByVal mutierer As Int32, ByVal officeVorlageNr As Int32, _
        ByVal dokumentArtKundendossier As Int32, ByVal dokumentArtNeuerstellung As Int32, ByVal dokumentArtRetournierung As Int32, ByVal dokumentArtColdAusgang As Int32, _
        ByVal dokumentArtColdEingang As Int32, ByVal dokumentArtHost As Int32, ByVal dokumentArtWeitere As Int32, ByVal dokumentArtNativ As Int32, ByVal prozessNr As Int32, ByVal prozessNr1 As Int32, _
        ByVal isAmsDokument As Boolean, ByVal isHostDokument As Boolean, ByVal hostDokumenttyp As String, ByVal coldFolder As Int32, ByVal physischesArchiv As Int32, ByVal dokumentStatus As Int32, _
        ByVal isDokumentWirdErstellt As Boolean, ByVal isDokumentWirdRetourniert As Boolean, ByVal isColdErsetzen As Boolean, ByVal isEmailVersand As Boolean, ByVal isFunktionenZuweisen As Boolean, _
        ByVal dokumentStatusBarcode As Int32, ByVal isNurNative As Boolean, ByVal owner As Int32, ByVal isVertrag As Boolean, ByVal objektbezeichnungNr As Int32, ByVal isBedingtRetournierBar As Boolean, _
        ByVal doktypBedingteRetournierung As Int32, ByVal tageBisVernichtungbedingteRetournierung As Int32, ByVal isAnzeigeZurDokumenterstellung As Boolean, _
        ByVal isKundenDokument As Boolean, ByVal isSb As Boolean, ByVal isSbImport As Boolean, ByVal isSbEditUser As Boolean, ByVal isSbNur As Boolean, ByVal isBezeichnungMut As Boolean, ByVal isFarbigArchiviert As Boolean) As Integer
        ' Db.Insert builds INSERT INTO dokumenttyp (...) VALUES (@p0, ..., @p59) RETURNING
        ' dokumenttypnr. The key the database assigns comes back through Scalar and CInt and is
        ' stored in the ByRef dokumentTypNr before Add returns. erstelltAm and mutiertAm are
        ' written exactly as passed, since no clock is read here. A Nothing string such as
        ' beschreibung becomes NULL.
        dokumentTypNr = Db.Insert("dokumenttyp", "dokumenttypnr", Spalten, bezeichnung, beschreibung, zuVercolden, _
            isZuRetournieren, isEingangErsetztAusgang, isWirdImportiert, anzahlTage, dBearbeitungsZeit, _
            tageMutation, isPartnerSaldierungStatusAlt, isWirdNichtGeloescht, isVertraulichesDokument, _
            isUnterschriftLinks, isUnterschriftRechts, monateBisZurArchivierung, aufbewahrungsFristElektronisch, _
            aufbewahrungsFristPhysisch, mandantNr, isAktiv, erstelltAm, mutiertAm, mutierer, officeVorlageNr, _
            dokumentArtKundendossier, dokumentArtNeuerstellung, dokumentArtRetournierung, dokumentArtColdAusgang, _
            dokumentArtColdEingang, dokumentArtHost, dokumentArtWeitere, dokumentArtNativ, prozessNr, prozessNr1, _
            isAmsDokument, isHostDokument, hostDokumenttyp, coldFolder, physischesArchiv, dokumentStatus, _
            isDokumentWirdErstellt, isDokumentWirdRetourniert, isColdErsetzen, isEmailVersand, isFunktionenZuweisen, _
            dokumentStatusBarcode, isNurNative, owner, isVertrag, objektbezeichnungNr, isBedingtRetournierBar, _
            doktypBedingteRetournierung, tageBisVernichtungbedingteRetournierung, isAnzeigeZurDokumenterstellung, _
            isKundenDokument, isSb, isSbImport, isSbEditUser, isSbNur, isBezeichnungMut, isFarbigArchiviert)
        ' The result is 0 on every path that reaches here. A failed connection or a rejected row
        ' surfaces as an exception from Db, not as a return code, and then dokumentTypNr keeps the
        ' caller's value.
        Return 0
    End Function

    ''' <summary>
    ''' Writes the type; returns 0, or 1 when no row has the number.
    ''' </summary>
    Public Shared Function Update(ByVal dokumentTypNr As Int32, ByVal bezeichnung As String, ByVal beschreibung As String, ByVal zuVercolden As Boolean, _
        ByVal isZuRetournieren As Boolean, ByVal isEingangErsetztAusgang As Boolean, ByVal isWirdImportiert As Boolean, ByVal anzahlTage As Int32, ByVal dBearbeitungsZeit As Int32, _
        ByVal tageMutation As Int32, ByVal isPartnerSaldierungStatusAlt As Boolean, ByVal isWirdNichtGeloescht As Boolean, ByVal isVertraulichesDokument As Boolean, _
        ByVal isUnterschriftLinks As Boolean, ByVal isUnterschriftRechts As Boolean, ByVal monateBisZurArchivierung As Int32, ByVal aufbewahrungsFristElektronisch As Int32, _
        ByVal aufbewahrungsFristPhysisch As Int32, ByVal mandantNr As Int32, ByVal isAktiv As Boolean, ByVal erstelltAm As DateTime, ByVal mutiertAm As DateTime, ByVal mutierer As Int32, ByVal officeVorlageNr As Int32, _
        ByVal dokumentArtKundendossier As Int32, ByVal dokumentArtNeuerstellung As Int32, ByVal dokumentArtRetournierung As Int32, ByVal dokumentArtColdAusgang As Int32, _
        ByVal dokumentArtColdEingang As Int32, ByVal dokumentArtHost As Int32, ByVal dokumentArtWeitere As Int32, ByVal dokumentArtNativ As Int32, ByVal prozessNr As Int32, ByVal prozessNr1 As Int32, _
        ByVal isAmsDokument As Boolean, ByVal isHostDokument As Boolean, ByVal hostDokumenttyp As String, ByVal coldFolder As Int32, ByVal physischesArchiv As Int32, ByVal dokumentStatus As Int32, _
        ByVal isDokumentWirdErstellt As Boolean, ByVal isDokumentWirdRetourniert As Boolean, ByVal isColdErsetzen As Boolean, ByVal isEmailVersand As Boolean, ByVal isFunktionenZuweisen As Boolean, _
        ByVal dokumentStatusBarcode As Int32, ByVal isNurNative As Boolean, ByVal owner As Int32, ByVal isVertrag As Boolean, ByVal objektbezeichnungNr As Int32, ByVal isBedingtRetournierBar As Boolean, _
        ByVal doktypBedingteRetournierung As Int32, ByVal tageBisVernichtungbedingteRetournierung As Int32, ByVal isAnzeigeZurDokumenterstellung As Boolean, _
        ByVal isKundenDokument As Boolean, ByVal isSb As Boolean, ByVal isSbImport As Boolean, ByVal isSbEditUser As Boolean, ByVal isSbNur As Boolean, ByVal isBezeichnungMut As Boolean, ByVal isFarbigArchiviert As Boolean) As Integer
        ' Spalten has sixty entries, so Db.Update binds the values to @p0..@p59 and appends the
        ' key as @p60 for WHERE dokumenttypnr = @p60. Every listed column is overwritten,
        ' erstellt_am included, so callers must pass back the stored creation date to keep it.
        ' Example: with dokumentTypNr 999 and no such row, ExecuteNonQuery reports 0 and the
        ' method returns 1.
        If Db.Update("dokumenttyp", "dokumenttypnr", dokumentTypNr, Spalten, bezeichnung, beschreibung, zuVercolden, _
            isZuRetournieren, isEingangErsetztAusgang, isWirdImportiert, anzahlTage, dBearbeitungsZeit, _
            tageMutation, isPartnerSaldierungStatusAlt, isWirdNichtGeloescht, isVertraulichesDokument, _
            isUnterschriftLinks, isUnterschriftRechts, monateBisZurArchivierung, aufbewahrungsFristElektronisch, _
            aufbewahrungsFristPhysisch, mandantNr, isAktiv, erstelltAm, mutiertAm, mutierer, officeVorlageNr, _
            dokumentArtKundendossier, dokumentArtNeuerstellung, dokumentArtRetournierung, dokumentArtColdAusgang, _
            dokumentArtColdEingang, dokumentArtHost, dokumentArtWeitere, dokumentArtNativ, prozessNr, prozessNr1, _
            isAmsDokument, isHostDokument, hostDokumenttyp, coldFolder, physischesArchiv, dokumentStatus, _
            isDokumentWirdErstellt, isDokumentWirdRetourniert, isColdErsetzen, isEmailVersand, isFunktionenZuweisen, _
            dokumentStatusBarcode, isNurNative, owner, isVertrag, objektbezeichnungNr, isBedingtRetournierBar, _
            doktypBedingteRetournierung, tageBisVernichtungbedingteRetournierung, isAnzeigeZurDokumenterstellung, _
            isKundenDokument, isSb, isSbImport, isSbEditUser, isSbNur, isBezeichnungMut, isFarbigArchiviert) = 0 Then Return 1
        ' Reached when at least one row was written.
        Return 0
    End Function

    ''' <summary>
    ''' Non-zero when the type's owner is the employee or the number nrPar00, else 0.
    ''' </summary>
    Public Shared Function IsMitarbeiterBerechtigt(ByVal dokumentTypNr As Integer, ByVal nrPar00 As Integer, ByVal mitarbeiterNr As Integer) As Integer
        ' Counts rows that match the type number and whose owner equals either number. IN makes
        ' the order of @p1 and @p2 irrelevant, so binding mitarbeiterNr before nrPar00 changes
        ' nothing. Example: type 7 owned by 12 gives 1 for (7, 0, 12) and 0 for (7, 0, 5).
        ' count(*) arrives as a bigint, which CInt narrows. An owner of NULL never matches.
        Return CInt(Db.Scalar("SELECT count(*) FROM dokumenttyp WHERE dokumenttypnr = @p0 AND owner IN (@p1, @p2)", _
            dokumentTypNr, mitarbeiterNr, nrPar00))
    End Function

End Class
