''' <summary>
''' Office templates in the table office_vorlage. The columns stand in the order of the values of
''' Add and Update.
''' </summary>
Public Class OfficeVorlage

    ''' <summary>
    ''' Twenty-five columns in the order of the values after the key in Add and Update. By position,
    ''' bcpt, bcpl, bcw, bch and bhorizontal receive barcodeTop, barcodeLeft, barcodeWidth,
    ''' barcodeHeight and barcodeHorizontal. Any change here needs the same change in both argument
    ''' lists, or values shift into neighbouring columns.
    ''' </summary>
    Private Shared ReadOnly Spalten() As String = {"bezeichnung", "beschreibung", "vorlageid", "vorlagename", _
        "prefix_dokumentname", "idv_vorlage", "idv_id", "office_vorlage", "absender_ersteller", "idv_nativ", _
        "dokument_geschuetzt", "kopfzeile_generieren", "klassifizierung", "bcpt", "bcpl", "bcw", "bch", "bhorizontal", _
        "mandantnr", "aktiv", "erstellt_am", "mutiert_am", "mutierer", "anwendungnr", "owner"}

    Public Shared Sub GetByNr(ByRef ds As DataSet, ByVal officeVorlageNr As Integer)
        ' Fills the caller's DataSet, which must already exist. A number without a row gives a
        ' table with zero rows.
        Db.Fill(ds, "SELECT * FROM office_vorlage WHERE office_vorlagenr = @p0", officeVorlageNr)
    End Sub

    ''' <summary>
    ''' Inserts the template, sets officeVorlageNr to its new number and returns 0.
    ''' </summary>
    Public Shared Function Add(ByRef officeVorlageNr As Integer, ByVal bezeichnung As String, ByVal beschreibung As String, _
        ByVal vorlageId As Integer, ByVal vorlageName As String, ByVal prefixDokumentName As String, ByVal isIdvVorlage As Boolean, _
        ByVal idvId As String, ByVal officeVorlage As String, ByVal isAbsenderErsteller As Boolean, ByVal isIdvNativ As Boolean, _
        ByVal isDokumentGeschuetzt As Boolean, ByVal isKopfzeileGenerieren As Boolean, ByVal klassifizierung As Integer, _
        ByVal barcodeTop As Integer, ByVal barcodeLeft As Integer, ByVal barcodeWidth As Integer, ByVal barcodeHeight As Integer, _
        ByVal barcodeHorizontal As Integer, ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal erstelltAm As Date, _
        ByVal mutiertAm As Date, ByVal mutiererMitarbeiterNr As Integer, ByVal anwendungsNr As Integer, ByVal ownerMitarbeiterNr As Integer) As Integer
        ' The values are bound as @p0..@p24, and RETURNING office_vorlagenr yields the new key,
        ' which is stored in the ByRef officeVorlageNr. Dates, mutierer and owner are written
        ' exactly as passed, with no clock read here. A Nothing string becomes NULL.
        officeVorlageNr = Db.Insert("office_vorlage", "office_vorlagenr", Spalten, bezeichnung, beschreibung, vorlageId, _
            vorlageName, prefixDokumentName, isIdvVorlage, idvId, officeVorlage, isAbsenderErsteller, isIdvNativ, _
            isDokumentGeschuetzt, isKopfzeileGenerieren, klassifizierung, barcodeTop, barcodeLeft, barcodeWidth, barcodeHeight, _
            barcodeHorizontal, mandantNr, isAktiv, erstelltAm, mutiertAm, mutiererMitarbeiterNr, anwendungsNr, ownerMitarbeiterNr)
        ' Always 0 here. Errors arrive as exceptions from Db before officeVorlageNr is assigned,
        ' so it then keeps the caller's value.
        Return 0
    End Function

    ''' <summary>
    ''' Writes the template; returns 0, or 1 when no row has the number.
    ''' </summary>
    Public Shared Function Update(ByVal officeVorlageNr As Integer, ByVal bezeichnung As String, ByVal beschreibung As String, _
        ByVal vorlageId As Integer, ByVal vorlageName As String, ByVal prefixDokumentName As String, ByVal isIdvVorlage As Boolean, _
        ByVal idvId As String, ByVal officeVorlage As String, ByVal isAbsenderErsteller As Boolean, ByVal isIdvNativ As Boolean, _
        ByVal isDokumentGeschuetzt As Boolean, ByVal isKopfzeileGenerieren As Boolean, ByVal klassifizierung As Integer, _
        ByVal barcodeTop As Integer, ByVal barcodeLeft As Integer, ByVal barcodeWidth As Integer, ByVal barcodeHeight As Integer, _
        ByVal barcodeHorizontal As Integer, ByVal mandantNr As Integer, ByVal isAktiv As Boolean, ByVal erstelltAm As Date, _
        ByVal mutiertAm As Date, ByVal mutiererMitarbeiterNr As Integer, ByVal anwendungsNr As Integer, ByVal ownerMitarbeiterNr As Integer) As Integer
        ' The key is bound as @p25, after the twenty-five column values. Every listed column is
        ' overwritten, erstellt_am included. Example: officeVorlageNr 999 with no such row makes
        ' ExecuteNonQuery report 0, and the method returns 1.
        If Db.Update("office_vorlage", "office_vorlagenr", officeVorlageNr, Spalten, bezeichnung, beschreibung, vorlageId, _
            vorlageName, prefixDokumentName, isIdvVorlage, idvId, officeVorlage, isAbsenderErsteller, isIdvNativ, _
            isDokumentGeschuetzt, isKopfzeileGenerieren, klassifizierung, barcodeTop, barcodeLeft, barcodeWidth, barcodeHeight, _
            barcodeHorizontal, mandantNr, isAktiv, erstelltAm, mutiertAm, mutiererMitarbeiterNr, anwendungsNr, ownerMitarbeiterNr) = 0 Then Return 1
        ' Reached when at least one row was written.
        Return 0
    End Function

End Class
