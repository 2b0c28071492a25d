Option Explicit On
Imports EDOKALib.Common
Imports System.Windows.Forms
Imports System.Exception
Imports System.MarshalByRefObject
Imports System.Security.Principal
Imports QUAVARELLib.Errorhandling
Imports System.Runtime.InteropServices

''' <summary>
''' Holds one document-type row in memory. Every private field here maps to one column read in
''' LoadData and to one argument of the Add and Update calls in Save. A new setting therefore has to
''' be added in four places, in matching order: a field, a LoadData line, the Add call and the
''' Update call.
''' </summary>
Public Class Dokumenttyp
    'Eigenschaften
    Private _dokumentTypNr As Int32
    Private _bezeichnung As String
    Private _beschreibung As String
    ''' <summary>
    ''' Each Boolean field starts as False on a new object. LoadData fills every one of them through
    ''' Tools.CToBool, so the stored column value is turned into a Boolean before it reaches the
    ''' field.
    ''' </summary>
    Private _zuVercolden As Boolean
    Private _isZuRetournieren As Boolean
    Private _isEingangErsetztAusgang As Boolean
    Private _isWirdImportiert As Boolean
    ''' <summary>
    ''' _anzahlTage, _dBearbeitungsZeit and _tageMutation are read with Tools.CToInt32, the
    ''' converter the key also uses. Other numbers, such as _mandantNr, go through
    ''' NullHandler.CToInt32. To change a column's converter, edit only its LoadData line; Save
    ''' passes the field unchanged either way.
    ''' </summary>
    Private _anzahlTage As Int32
    Private _dBearbeitungsZeit As Int32
    Private _tageMutation As Int32
    Private _isPartnerSaldierungStatusAlt As Boolean
    Private _isWirdNichtGeloescht As Boolean
    Private _isVertraulichesDokument As Boolean
    Private _isUnterschriftLinks As Boolean
    Private _isUnterschriftRechts As Boolean
    ''' <summary>
    ''' _monateBisZurArchivierung and the two Aufbewahrungsfrist fields are plain Int32 counts with
    ''' no range check anywhere in this class. A negative or zero value set by a caller goes to Add
    ''' or Update exactly as it is.
    ''' </summary>
    Private _monateBisZurArchivierung As Int32
    Private _aufbewahrungsFristElektronisch As Int32
    Private _aufbewahrungsFristPhysisch As Int32
    ''' <summary>
    ''' _mandantNr has no property in this class, so outside code cannot set it. On an object that
    ''' LoadData never filled, it stays 0 and Add receives 0 for it.
    ''' </summary>
    Private _mandantNr As Int32
    Private _isAktiv As Boolean
    ''' <summary>
    ''' _erstelltAm and _mutiertAm start at the DateTime default, which is DateTime.MinValue. Add
    ''' receives that value unless ErstelltAm and MutiertAm are set first.
    ''' </summary>
    Private _erstelltAm As DateTime
    Private _mutiertAm As DateTime
    ''' <summary>
    ''' _mutierer only mirrors the stored column. The value written comes from Save's own parameter,
    ''' so the two are independent until the reload at the end of Save replaces this field.
    ''' </summary>
    Private _mutierer As Int32
    Private _officeVorlageNr As Int32
    ''' <summary>
    ''' There are eight _dokumentArt fields, each read from its own dokumentart_ column. Six use
    ''' NullHandler.CToInt32; only _dokumentArtColdAusgang and _dokumentArtColdEingang use
    ''' Tools.CToInt32.
    ''' </summary>
    Private _dokumentArtKundendossier As Int32
    Private _dokumentArtNeuerstellung As Int32
    Private _dokumentArtRetournierung As Int32
    Private _dokumentArtColdAusgang As Int32
    Private _dokumentArtColdEingang As Int32
    Private _dokumentArtHost As Int32
    Private _dokumentArtWeitere As Int32
    Private _dokumentArtNativ As Int32
    ''' <summary>
    ''' _prozessNr and _prozessNr1 come from the columns prozessnr and prozessnr1 and are adjacent
    ''' in both Add and Update. Both are Int32, so swapping them in one call would still compile.
    ''' </summary>
    Private _prozessNr As Int32
    Private _prozessNr1 As Int32
    Private _isAmsDokument As Boolean
    Private _isHostDokument As Boolean
    ''' <summary>
    ''' _hostDokumenttyp is one of only three String fields, with _bezeichnung and _beschreibung.
    ''' All three start as Nothing on a new object and are read through NullHandler.CToString.
    ''' </summary>
    Private _hostDokumenttyp As String
    Private _coldFolder As Int32
    Private _physischesArchiv As Int32
    ''' <summary>
    ''' _dokumentStatus and _dokumentStatusBarcode are loaded from two separate columns,
    ''' dokumentstatus and dokumentstatus_barcode, each through NullHandler.CToInt32. Nothing in
    ''' this class keeps them consistent with each other.
    ''' </summary>
    Private _dokumentStatus As Int32
    Private _isDokumentWirdErstellt As Boolean
    Private _isDokumentWirdRetourniert As Boolean
    Private _isColdErsetzen As Boolean
    Private _isEmailVersand As Boolean
    Private _isFunktionenZuweisen As Boolean
    Private _dokumentStatusBarcode As Int32
    Private _isNurNative As Boolean
    Private _owner As Int32
    Private _isVertrag As Boolean
    Private _objektbezeichnungNr As Int32
    ''' <summary>
    ''' _isBedingtRetournierBar, _doktypBedingteRetournierung and
    ''' _tageBisVernichtungbedingteRetournierung are not linked by any check here. The flag can be
    ''' False while both numbers still hold stored values, and all three are written as they are.
    ''' </summary>
    Private _isBedingtRetournierBar As Boolean
    Private _doktypBedingteRetournierung As Int32
    Private _tageBisVernichtungbedingteRetournierung As Int32
    Private _isAnzeigeZurDokumenterstellung As Boolean
    Private _isKundenDokument As Boolean
    ''' <summary>
    ''' _isSb, _isSbImport, _isSbEditUser and _isSbNur are four independent flags passed as
    ''' consecutive Boolean arguments. Their order has to stay the same in Add, Update and LoadData.
    ''' </summary>
    Private _isSb As Boolean
    Private _isSbImport As Boolean
    Private _isSbEditUser As Boolean
    Private _isSbNur As Boolean
    Private _isBezeichnungMut As Boolean
    ''' <summary>
    ''' _isFarbigArchiviert is the last field and the last argument of both Add and Update. It is
    ''' loaded from the column istFarbigArchiviert, so a search for the field name will not find the
    ''' column string.
    ''' </summary>
    Private _isFarbigArchiviert As Boolean

    ''' <summary>
    ''' Leaves every field at its .NET default, so DokumentTypNr is 0 and the first Save inserts a
    ''' new type through DataAccess.Dokumenttyp.Add.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills the fields from the stored row for this number. If Tools.ValidateDS rejects the data
    ''' set, nothing is assigned and the object looks like a new, empty type. DokumentTypNr then
    ''' stays 0, so a later Save would insert a row rather than update the requested one.
    ''' </summary>
    Public Sub New(ByVal dokumentTypNr As Int32)
        ' A new, empty DataSet is created on each construction. GetDokumenttyp receives it
        ' together with the number, and LoadData then reads whatever table the call left in it.
        Dim ds As New DataSet
        ' The constructor has no Try of its own. An exception from GetDokumenttyp therefore
        ' reaches the caller of New directly, without the trace entry that LoadData writes for its
        ' own failures.
        DataAccess.Dokumenttyp.GetDokumenttyp(ds, dokumentTypNr)
        ' The DataSet is passed ByRef, but LoadData never reassigns it, so the local variable
        ' still refers to the same object afterwards.
        LoadData(ds)
    End Sub

    ''' <summary>
    ''' Reads only the first row of the first table; any further rows are ignored. The column names
    ''' must match what the data access returns. DataRow.Item throws for an unknown column name;
    ''' that exception is traced and rethrown, and the fields already assigned before it keep their
    ''' new values.
    ''' </summary>
    Private Sub LoadData(ByRef ds As DataSet)
        ' The Try also wraps Tools.ValidateDS. A failure inside that check is traced under the
        ' LoadData tag and rethrown, just like an unknown column name.
        Try
            ' All assignments depend on this check. When it returns False, the method returns
            ' normally: no field changes and no exception is raised, so the caller cannot tell an
            ' empty result from a successful load.
            If Tools.ValidateDS(ds) Then

                ' The key is taken from the row as well. Because of this, after a successful load
                ' Save sees a non-zero number and takes the Update path.
                _dokumentTypNr = Tools.CToInt32(ds.Tables(0).Rows(0).Item("dokumentTypNr"))
                ' Every line repeats ds.Tables(0).Rows(0) and looks the column up by name. The
                ' order of these lines matters only for deciding which fields are already
                ' overwritten when a lookup throws part way through.
                _bezeichnung = NullHandler.CToString(ds.Tables(0).Rows(0).Item("bezeichnung"))
                _beschreibung = NullHandler.CToString(ds.Tables(0).Rows(0).Item("beschreibung"))
                _zuVercolden = Tools.CToBool(ds.Tables(0).Rows(0).Item("zu_vercolden"))
                _isZuRetournieren = Tools.CToBool(ds.Tables(0).Rows(0).Item("zu_retournieren"))
                _isEingangErsetztAusgang = Tools.CToBool(ds.Tables(0).Rows(0).Item("eingang_ersetzt_ausgang"))
                _isWirdImportiert = Tools.CToBool(ds.Tables(0).Rows(0).Item("wird_importiert"))
                _anzahlTage = Tools.CToInt32(ds.Tables(0).Rows(0).Item("anzahl_tage"))
                _dBearbeitungsZeit = Tools.CToInt32(ds.Tables(0).Rows(0).Item("dbearbeitungszeit"))
                _tageMutation = Tools.CToInt32(ds.Tables(0).Rows(0).Item("tage_mutation"))
                _isPartnerSaldierungStatusAlt = Tools.CToBool(ds.Tables(0).Rows(0).Item("partnersaldierung_statusalt"))
                _isWirdNichtGeloescht = Tools.CToBool(ds.Tables(0).Rows(0).Item("wird_nicht_geloescht"))
                _isVertraulichesDokument = Tools.CToBool(ds.Tables(0).Rows(0).Item("vertrauliches_dokument"))
                _isUnterschriftLinks = Tools.CToBool(ds.Tables(0).Rows(0).Item("unterschrift_links"))
                _isUnterschriftRechts = Tools.CToBool(ds.Tables(0).Rows(0).Item("unterschrift_rechts"))
                _monateBisZurArchivierung = Tools.CToInt32(ds.Tables(0).Rows(0).Item("monate_bis_zur_archivierung"))
                _aufbewahrungsFristElektronisch = Tools.CToInt32(ds.Tables(0).Rows(0).Item("aufbewahrungsfrist_elektronisch"))
                _aufbewahrungsFristPhysisch = Tools.CToInt32(ds.Tables(0).Rows(0).Item("aufbewahrungsfrist_physisch"))
                ' mandantnr is read with NullHandler.CToInt32, while the retention columns just
                ' above use Tools.CToInt32. Both write an Int32 field, so the choice affects only
                ' how the raw column value is converted.
                _mandantNr = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("mandantnr"))
                _isAktiv = Tools.CToBool(ds.Tables(0).Rows(0).Item("aktiv"))
                ' erstellt_am and mutiert_am are the only date columns and both go through
                ' NullHandler.CToDateTime. Save sends these two fields back exactly as loaded
                ' unless a caller changes them.
                _erstelltAm = NullHandler.CToDateTime(ds.Tables(0).Rows(0).Item("erstellt_am"))
                _mutiertAm = NullHandler.CToDateTime(ds.Tables(0).Rows(0).Item("mutiert_am"))
                _mutierer = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("mutierer"))
                _officeVorlageNr = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("office_vorlagenr"))
                _dokumentArtKundendossier = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_kundendossier"))
                _dokumentArtNeuerstellung = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_neuerstellung"))
                _dokumentArtRetournierung = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_retournierung"))
                _dokumentArtColdAusgang = Tools.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_coldausgang"))
                _dokumentArtColdEingang = Tools.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_coldeingang"))
                _dokumentArtHost = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_host"))
                _dokumentArtWeitere = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_weitere"))
                _dokumentArtNativ = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentart_nativ"))
                _prozessNr = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("prozessnr"))
                _prozessNr1 = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("prozessnr1"))
                _isAmsDokument = Tools.CToBool(ds.Tables(0).Rows(0).Item("amsdokument"))
                _isHostDokument = Tools.CToBool(ds.Tables(0).Rows(0).Item("hostdokument"))
                _hostDokumenttyp = NullHandler.CToString(ds.Tables(0).Rows(0).Item("hostdokumenttyp"))
                _coldFolder = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("cold_folder"))
                _physischesArchiv = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("physisches_archiv"))
                _dokumentStatus = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentstatus"))
                ' Several column names here use mixed case, for example Dokument_wird_erstellt,
                ' Owner, AnzeigeZurDokumenterstellung and KundenDokument. DataRow.Item(String)
                ' resolves names through the table's column collection, which falls back to a
                ' case-insensitive match when no exact match exists.
                _isDokumentWirdErstellt = Tools.CToBool(ds.Tables(0).Rows(0).Item("Dokument_wird_erstellt"))
                _isDokumentWirdRetourniert = Tools.CToBool(ds.Tables(0).Rows(0).Item("Dokument_wird_retourniert"))
                _isColdErsetzen = Tools.CToBool(ds.Tables(0).Rows(0).Item("cold_ersetzen"))
                _isEmailVersand = Tools.CToBool(ds.Tables(0).Rows(0).Item("email_versand"))
                _isFunktionenZuweisen = Tools.CToBool(ds.Tables(0).Rows(0).Item("funktionen_zuweisen"))
                _dokumentStatusBarcode = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("dokumentstatus_barcode"))
                _isNurNative = Tools.CToBool(ds.Tables(0).Rows(0).Item("nurnative"))
                _owner = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("Owner"))
                _isVertrag = Tools.CToBool(ds.Tables(0).Rows(0).Item("vertrag"))
                _objektbezeichnungNr = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("objektbezeichnungnr"))
                _isBedingtRetournierBar = Tools.CToBool(ds.Tables(0).Rows(0).Item("bedingtretournierbar"))
                _doktypBedingteRetournierung = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("doktypbedingteretournierung"))
                _tageBisVernichtungbedingteRetournierung = NullHandler.CToInt32(ds.Tables(0).Rows(0).Item("tagebisvernichtungbedingteretournierung"))
                _isAnzeigeZurDokumenterstellung = Tools.CToBool(ds.Tables(0).Rows(0).Item("AnzeigeZurDokumenterstellung"))
                _isKundenDokument = Tools.CToBool(ds.Tables(0).Rows(0).Item("KundenDokument"))
                _isSb = Tools.CToBool(ds.Tables(0).Rows(0).Item("sb"))
                _isSbImport = Tools.CToBool(ds.Tables(0).Rows(0).Item("sbimport"))
                _isSbEditUser = Tools.CToBool(ds.Tables(0).Rows(0).Item("sbedituser"))
                _isSbNur = Tools.CToBool(ds.Tables(0).Rows(0).Item("sbnur"))
                _isBezeichnungMut = Tools.CToBool(ds.Tables(0).Rows(0).Item("bezeichnungmut"))
                ' For example, if istFarbigArchiviert were missing from the result, every field
                ' above would already hold the new row's values while _isFarbigArchiviert kept its
                ' previous value when the exception leaves the method.
                _isFarbigArchiviert = Tools.CToBool(ds.Tables(0).Rows(0).Item("istFarbigArchiviert"))

            End If

        Catch ex As System.Exception
            ' Traces the method name, message and stack, then rethrows, so a failed load still
            ' reaches the caller.
            TraceHelper.Msg("EDOKALib.BF.DokumentTyp.LoadData", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides insert or update from _dokumentTypNr alone: 0 means a new type, so 0 cannot serve as
    ''' the key of an existing row. The mutierer argument is what gets written. The Mutierer
    ''' property is not passed, so setting it beforehand has no effect on the stored row.
    ''' </summary>
    Public Function Save(ByVal mutierer As Int32)
        ' A single Try covers the Add or Update call, the result check and the reload. A failure
        ' in any of the three reaches the one Catch below.
        Try
            ' intResult starts at 0, but both branches assign it before the check. Its initial
            ' value therefore never decides success.
            Dim intResult As Int32
            ' Examples: an object from New() has 0 and goes to Add. An object from New(5) whose
            ' data set validated holds 5 and goes to Update. An object from New(5) whose data set
            ' failed validation still holds 0 and goes to Add.
            If _dokumentTypNr = 0 Then
                ' The argument order must match the DataAccess signature exactly. Adjacent Int32
                ' or Boolean values that are swapped still compile, but they are stored in the
                ' wrong columns.
                intResult = DataAccess.Dokumenttyp.Add(_dokumentTypNr, _bezeichnung, _beschreibung, _zuVercolden, _
                    _isZuRetournieren, _isEingangErsetztAusgang, _isWirdImportiert, _anzahlTage, _dBearbeitungsZeit, _
                    _tageMutation, _isPartnerSaldierungStatusAlt, _isWirdNichtGeloescht, _isVertraulichesDokument, _
                    _isUnterschriftLinks, _isUnterschriftRechts, _monateBisZurArchivierung, _aufbewahrungsFristElektronisch, _
                    _aufbewahrungsFristPhysisch, _mandantNr, _isAktiv, _erstelltAm, _mutiertAm, mutierer, _officeVorlageNr, _
                    _dokumentArtKundendossier, _dokumentArtNeuerstellung, _dokumentArtRetournierung, _dokumentArtColdAusgang, _
                    _dokumentArtColdEingang, _dokumentArtHost, _dokumentArtWeitere, _dokumentArtNativ, _prozessNr, _prozessNr1, _
                    _isAmsDokument, _isHostDokument, _hostDokumenttyp, _coldFolder, _physischesArchiv, _dokumentStatus, _
                    _isDokumentWirdErstellt, _isDokumentWirdRetourniert, _isColdErsetzen, _isEmailVersand, _isFunktionenZuweisen, _
                    _dokumentStatusBarcode, _isNurNative, _owner, _isVertrag, _objektbezeichnungNr, _isBedingtRetournierBar, _
                    _doktypBedingteRetournierung, _tageBisVernichtungbedingteRetournierung, _isAnzeigeZurDokumenterstellung, _
                    _isKundenDokument, _isSb, _isSbImport, _isSbEditUser, _isSbNur, _isBezeichnungMut, _isFarbigArchiviert)
            Else
                ' Same argument list and order as the Add call above. When a setting is added or
                ' moved, both calls have to change together.
                intResult = DataAccess.Dokumenttyp.Update(_dokumentTypNr, _bezeichnung, _beschreibung, _zuVercolden, _
                    _isZuRetournieren, _isEingangErsetztAusgang, _isWirdImportiert, _anzahlTage, _dBearbeitungsZeit, _
                    _tageMutation, _isPartnerSaldierungStatusAlt, _isWirdNichtGeloescht, _isVertraulichesDokument, _
                    _isUnterschriftLinks, _isUnterschriftRechts, _monateBisZurArchivierung, _aufbewahrungsFristElektronisch, _
                    _aufbewahrungsFristPhysisch, _mandantNr, _isAktiv, _erstelltAm, _mutiertAm, mutierer, _officeVorlageNr, _
                    _dokumentArtKundendossier, _dokumentArtNeuerstellung, _dokumentArtRetournierung, _dokumentArtColdAusgang, _
                    _dokumentArtColdEingang, _dokumentArtHost, _dokumentArtWeitere, _dokumentArtNativ, _prozessNr, _prozessNr1, _
                    _isAmsDokument, _isHostDokument, _hostDokumenttyp, _coldFolder, _physischesArchiv, _dokumentStatus, _
                    _isDokumentWirdErstellt, _isDokumentWirdRetourniert, _isColdErsetzen, _isEmailVersand, _isFunktionenZuweisen, _
                    _dokumentStatusBarcode, _isNurNative, _owner, _isVertrag, _objektbezeichnungNr, _isBedingtRetournierBar, _
                    _doktypBedingteRetournierung, _tageBisVernichtungbedingteRetournierung, _isAnzeigeZurDokumenterstellung, _
                    _isKundenDokument, _isSb, _isSbImport, _isSbEditUser, _isSbNur, _isBezeichnungMut, _isFarbigArchiviert)
            End If
            ' Any non-zero result from Add or Update counts as failure. It is raised as a
            ' DokumentartException carrying the message text FehlerBeimSpeichern. The method then
            ' stops before the reload, and the object keeps the unsaved values.
            If intResult <> 0 Then Throw (New DokumentartException(Meldungstext.GetInhaltById(DokumentartException.DokumentartError.FehlerBeimSpeichern)))
            ' After a successful write, the fields are overwritten through LoadData. If that data
            ' set fails validation, the fields keep the values that were just written.
            Dim ds As New DataSet
            ' The read-back uses _dokumentTypNr as it stands after the Add or Update call. Within
            ' this class only LoadData assigns that field.
            DataAccess.Dokumenttyp.GetDokumenttyp(ds, _dokumentTypNr)
            ' After this reload, every property reflects what GetDokumenttyp returned, including
            ' _mutierer, rather than the values the caller had set before Save.
            LoadData(ds)

        Catch ex As System.Exception
            ' Traced under its own tag and rethrown, so the caller sees both data-access failures
            ' and the DokumentartException raised above.
            TraceHelper.Msg("EDOKALib.BF.Dokumentart.Save", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            ' Delete calls Save, so a failure during Delete is traced twice: once here under the
            ' Save tag and again under the Delete tag.
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Delete removes no row. It clears _isAktiv and writes the whole object through Save, so any
    ''' other unsaved property changes are stored together with the deactivation.
    ''' </summary>
    Public Function Delete(ByVal mutierer As Int32)
        Try
            ' The flag is changed before Save runs. If Save throws, the object keeps IsAktiv as
            ' False in memory even though nothing was stored.
            _isAktiv = False
            ' On an object whose DokumentTypNr is 0, Save takes the Add path. In that case this
            ' call stores a new inactive row instead of changing an existing one.
            Save(mutierer)
        Catch ex As System.Exception
            ' The trace is written under the Delete tag, and the exception is then passed on to
            ' the caller of Delete.
            TraceHelper.Msg("EDOKALib.BF.Dokumenttyp.Delete", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Function

#Region "IsMitarbeiterBerechtigt"
    ''' <summary>
    ''' überprüft, ob ein Mitarbeiter für die Mutation eines Dokumententypen berechtigt ist.
    ''' </summary>
    Public Shared Function IsMitarbeiterBerechtigt(ByVal dokumentTypNr As Integer, ByVal nrPar00 As Integer, ByVal mitarbeiterNr As Integer) As Boolean
        ' Shared, so the check needs no loaded instance. The data-access result is converted with
        ' CBool; a numeric result of 0 means not permitted and any other number means permitted.
        ' Exceptions are traced and rethrown instead of returning False, so callers must handle
        ' the failure themselves.
        Try
            ' The three arguments are passed on unchanged and in the same order. nrPar00 is not
            ' examined here.
            Return CBool(DataAccess.Dokumenttyp.IsMitarbeiterBerechtigt(dokumentTypNr, nrPar00, mitarbeiterNr))
        Catch ex As System.Exception
            ' Unlike the other trace calls in this class, the message and the stack trace are
            ' joined with no separator between them.
            TraceHelper.Msg("EdokaLib.Dokumenttyp.IsMitarbeiterBerechtigt", ex.Message & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Function
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' Read-only from outside and assigned only by LoadData. Callers cannot switch Save between
    ''' insert and update by setting a number.
    ''' </summary>
    Public ReadOnly Property DokumentTypNr() As Integer
        Get
            ' Example: after New(12) loads a row that passes validation, this returns the number
            ' read from that row's dokumentTypNr column.
            Return _dokumentTypNr
        End Get
    End Property

    ''' <summary>
    ''' The setters in this region store the value without any check or conversion. Nothing reaches
    ''' storage until Save runs, and the reload at the end of a successful Save then replaces every
    ''' field with the stored row.
    ''' </summary>
    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(ByVal Value As String)
            ' Nothing is accepted here and handed to Add or Update as is. LoadData fills this
            ' field through NullHandler.CToString.
            _bezeichnung = Value
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return _beschreibung
        End Get
        Set(ByVal Value As String)
            _beschreibung = Value
        End Set
    End Property

    Public Property ZuVercolden() As Boolean
        Get
            Return _zuVercolden
        End Get
        Set(ByVal Value As Boolean)
            _zuVercolden = Value
        End Set
    End Property

    Public Property IsZuRetournieren() As Boolean
        Get
            Return _isZuRetournieren
        End Get
        Set(ByVal Value As Boolean)
            _isZuRetournieren = Value
        End Set
    End Property

    Public Property IsEingangErsetztAusgang() As Boolean
        Get
            Return _isEingangErsetztAusgang
        End Get
        Set(ByVal Value As Boolean)
            _isEingangErsetztAusgang = Value
        End Set
    End Property

    Public Property IsWirdImportiert() As Boolean
        Get
            Return _isWirdImportiert
        End Get
        Set(ByVal Value As Boolean)
            _isWirdImportiert = Value
        End Set
    End Property

    ''' <summary>
    ''' In Visual Basic, Integer and Int32 are the same type. These Integer properties read and
    ''' write their Int32 fields with no conversion.
    ''' </summary>
    Public Property AnzahlTage() As Integer
        Get
            Return _anzahlTage
        End Get
        Set(ByVal Value As Integer)
            _anzahlTage = Value
        End Set
    End Property

    Public Property DBearbeitungsZeit() As Integer
        Get
            Return _dBearbeitungsZeit
        End Get
        Set(ByVal Value As Integer)
            _dBearbeitungsZeit = Value
        End Set
    End Property

    Public Property TageMutation() As Integer
        Get
            Return _tageMutation
        End Get
        Set(ByVal Value As Integer)
            _tageMutation = Value
        End Set
    End Property

    Public Property IsPartnerSaldierungStatusAlt() As Boolean
        Get
            Return _isPartnerSaldierungStatusAlt
        End Get
        Set(ByVal Value As Boolean)
            _isPartnerSaldierungStatusAlt = Value
        End Set
    End Property

    Public Property IsWirdNichtGeloescht() As Boolean
        Get
            Return _isWirdNichtGeloescht
        End Get
        Set(ByVal Value As Boolean)
            _isWirdNichtGeloescht = Value
        End Set
    End Property

    Public Property IsVertraulichesDokument() As Boolean
        Get
            Return _isVertraulichesDokument
        End Get
        Set(ByVal Value As Boolean)
            _isVertraulichesDokument = Value
        End Set
    End Property

    Public Property IsUnterschriftLinks() As Boolean
        Get
            Return _isUnterschriftLinks
        End Get
        Set(ByVal Value As Boolean)
            _isUnterschriftLinks = Value
        End Set
    End Property

    Public Property IsUnterschriftRechts() As Boolean
        Get
            Return _isUnterschriftRechts
        End Get
        Set(ByVal Value As Boolean)
            _isUnterschriftRechts = Value
        End Set
    End Property

    ''' <summary>
    ''' No range check is made here. A value such as -1 is held and later written by Save unchanged.
    ''' </summary>
    Public Property MonateBisZurArchivierung() As Integer
        Get
            Return _monateBisZurArchivierung
        End Get
        Set(ByVal Value As Integer)
            _monateBisZurArchivierung = Value
        End Set
    End Property

    Public Property AufbewahrungsFristElektronisch() As Integer
        Get
            Return _aufbewahrungsFristElektronisch
        End Get
        Set(ByVal Value As Integer)
            _aufbewahrungsFristElektronisch = Value
        End Set
    End Property

    Public Property AufbewahrungsFristPhysisch() As Integer
        Get
            Return _aufbewahrungsFristPhysisch
        End Get
        Set(ByVal Value As Integer)
            _aufbewahrungsFristPhysisch = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to False and then calling Save stores the same result as Delete, which changes
    ''' only this field before saving.
    ''' </summary>
    Public Property IsAktiv() As Boolean
        Get
            Return _isAktiv
        End Get
        Set(ByVal Value As Boolean)
            _isAktiv = Value
        End Set
    End Property

    ''' <summary>
    ''' Save passes this value to Add and Update exactly as it is held here. Nothing in this class
    ''' sets it to the current time.
    ''' </summary>
    Public Property ErstelltAm() As DateTime
        Get
            Return _erstelltAm
        End Get
        Set(ByVal Value As DateTime)
            _erstelltAm = Value
        End Set
    End Property

    ''' <summary>
    ''' Like ErstelltAm, this is stored as held and not stamped by Save.
    ''' </summary>
    Public Property MutiertAm() As DateTime
        Get
            Return _mutiertAm
        End Get
        Set(ByVal Value As DateTime)
            _mutiertAm = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled by LoadData, but Save ignores it and writes the mutierer argument instead.
    ''' </summary>
    Public Property Mutierer() As Integer
        Get
            ' Returns the value loaded from the mutierer column. Setting it changes only this
            ' object's field, because Save writes its own parameter in that position.
            Return _mutierer
        End Get
        Set(ByVal Value As Integer)
            _mutierer = Value
        End Set
    End Property

    Public Property OfficeVorlageNr() As Integer
        Get
            Return _officeVorlageNr
        End Get
        Set(ByVal Value As Integer)
            _officeVorlageNr = Value
        End Set
    End Property

    Public Property DokumentArtKundendossier() As Integer
        Get
            Return _dokumentArtKundendossier
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtKundendossier = Value
        End Set
    End Property

    Public Property DokumentArtNeuerstellung() As Integer
        Get
            Return _dokumentArtNeuerstellung
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtNeuerstellung = Value
        End Set
    End Property

    Public Property DokumentArtRetournierung() As Integer
        Get
            Return _dokumentArtRetournierung
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtRetournierung = Value
        End Set
    End Property

    Public Property DokumentArtColdAusgang() As Integer
        Get
            Return _dokumentArtColdAusgang
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtColdAusgang = Value
        End Set
    End Property

    Public Property DokumentArtColdEingang() As Integer
        Get
            Return _dokumentArtColdEingang
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtColdEingang = Value
        End Set
    End Property

    Public Property DokumentArtHost() As Integer
        Get
            Return _dokumentArtHost
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtHost = Value
        End Set
    End Property

    Public Property DokumentArtWeitere() As Integer
        Get
            Return _dokumentArtWeitere
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtWeitere = Value
        End Set
    End Property

    Public Property DokumentArtNativ() As Integer
        Get
            Return _dokumentArtNativ
        End Get
        Set(ByVal Value As Integer)
            _dokumentArtNativ = Value
        End Set
    End Property

    Public Property ProzessNr() As Integer
        Get
            Return _prozessNr
        End Get
        Set(ByVal Value As Integer)
            _prozessNr = Value
        End Set
    End Property

    Public Property ProzessNr1() As Integer
        Get
            Return _prozessNr1
        End Get
        Set(ByVal Value As Integer)
            _prozessNr1 = Value
        End Set
    End Property

    Public Property IsAmsDokument() As Boolean
        Get
            Return _isAmsDokument
        End Get
        Set(ByVal Value As Boolean)
            _isAmsDokument = Value
        End Set
    End Property

    Public Property IsHostDokument() As Boolean
        Get
            Return _isHostDokument
        End Get
        Set(ByVal Value As Boolean)
            _isHostDokument = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the only String property besides Bezeichnung and Beschreibung. Like them, it accepts
    ''' Nothing and passes it unchanged to Save.
    ''' </summary>
    Public Property HostDokumenttyp() As String
        Get
            Return _hostDokumenttyp
        End Get
        Set(ByVal Value As String)
            _hostDokumenttyp = Value
        End Set
    End Property

    Public Property ColdFolder() As Integer
        Get
            Return _coldFolder
        End Get
        Set(ByVal Value As Integer)
            _coldFolder = Value
        End Set
    End Property

    Public Property PhysischesArchiv() As Integer
        Get
            Return _physischesArchiv
        End Get
        Set(ByVal Value As Integer)
            _physischesArchiv = Value
        End Set
    End Property

    Public Property DokumentStatus() As Integer
        Get
            Return _dokumentStatus
        End Get
        Set(ByVal Value As Integer)
            _dokumentStatus = Value
        End Set
    End Property

    Public Property IsDokumentWirdErstellt() As Boolean
        Get
            Return _isDokumentWirdErstellt
        End Get
        Set(ByVal Value As Boolean)
            _isDokumentWirdErstellt = Value
        End Set
    End Property

    Public Property IsDokumentWirdRetourniert() As Boolean
        Get
            Return _isDokumentWirdRetourniert
        End Get
        Set(ByVal Value As Boolean)
            _isDokumentWirdRetourniert = Value
        End Set
    End Property

    Public Property IsColdErsetzen() As Boolean
        Get
            Return _isColdErsetzen
        End Get
        Set(ByVal Value As Boolean)
            _isColdErsetzen = Value
        End Set
    End Property

    Public Property IsEmailVersand() As Boolean
        Get
            Return _isEmailVersand
        End Get
        Set(ByVal Value As Boolean)
            _isEmailVersand = Value
        End Set
    End Property

    Public Property IsFunktionenZuweisen() As Boolean
        Get
            Return _isFunktionenZuweisen
        End Get
        Set(ByVal Value As Boolean)
            _isFunktionenZuweisen = Value
        End Set
    End Property

    Public Property DokumentStatusBarcode() As Integer
        Get
            Return _dokumentStatusBarcode
        End Get
        Set(ByVal Value As Integer)
            _dokumentStatusBarcode = Value
        End Set
    End Property

    Public Property IsNurNative() As Boolean
        Get
            Return _isNurNative
        End Get
        Set(ByVal Value As Boolean)
            _isNurNative = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the Owner column, which is read through NullHandler.CToInt32. In both Add and
    ''' Update it is passed between _isNurNative and _isVertrag.
    ''' </summary>
    Public Property Owner() As Integer
        Get
            Return _owner
        End Get
        Set(ByVal Value As Integer)
            _owner = Value
        End Set
    End Property

    Public Property IsVertrag() As Boolean
        Get
            Return _isVertrag
        End Get
        Set(ByVal Value As Boolean)
            _isVertrag = Value
        End Set
    End Property

    Public Property ObjektbezeichnungNr() As Integer
        Get
            Return _objektbezeichnungNr
        End Get
        Set(ByVal Value As Integer)
            _objektbezeichnungNr = Value
        End Set
    End Property

    Public Property IsBedingtRetournierBar() As Boolean
        Get
            Return _isBedingtRetournierBar
        End Get
        Set(ByVal Value As Boolean)
            _isBedingtRetournierBar = Value
        End Set
    End Property

    Public Property DoktypBedingteRetournierung() As Integer
        Get
            Return _doktypBedingteRetournierung
        End Get
        Set(ByVal Value As Integer)
            _doktypBedingteRetournierung = Value
        End Set
    End Property

    Public Property TageBisVernichtungbedingteRetournierung() As Integer
        Get
            Return _tageBisVernichtungbedingteRetournierung
        End Get
        Set(ByVal Value As Integer)
            _tageBisVernichtungbedingteRetournierung = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the column AnzeigeZurDokumenterstellung, which LoadData reads through
    ''' Tools.CToBool.
    ''' </summary>
    Public Property IsAnzeigeZurDokumenterstellung() As Boolean
        Get
            Return _isAnzeigeZurDokumenterstellung

        End Get
        Set(ByVal Value As Boolean)
            _isAnzeigeZurDokumenterstellung = Value

        End Set
    End Property

    Public Property IsKundenDokument() As Boolean
        Get
            Return _isKundenDokument

        End Get
        Set(ByVal Value As Boolean)
            _isKundenDokument = Value

        End Set
    End Property

    Public Property IsSb() As Boolean
        Get
            Return _isSb
        End Get
        Set(ByVal Value As Boolean)
            _isSb = Value
        End Set
    End Property

    Public Property IsSbImport() As Boolean
        Get
            Return _isSbImport
        End Get
        Set(ByVal Value As Boolean)
            _isSbImport = Value
        End Set
    End Property

    Public Property IsSbEditUser() As Boolean
        Get
            Return _isSbEditUser
        End Get
        Set(ByVal Value As Boolean)
            _isSbEditUser = Value
        End Set
    End Property

    Public Property IsSbNur() As Boolean
        Get
            Return _isSbNur
        End Get
        Set(ByVal Value As Boolean)
            _isSbNur = Value
        End Set
    End Property

    Public Property IsBezeichnungMut() As Boolean
        Get
            Return _isBezeichnungMut
        End Get
        Set(ByVal Value As Boolean)
            _isBezeichnungMut = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the column istFarbigArchiviert. It is the last argument of both Add and Update, so
    ''' a new setting added after it must be appended in both calls.
    ''' </summary>
    Public Property IsFarbigArchiviert() As Boolean
        Get
            Return _isFarbigArchiviert
        End Get
        Set(ByVal Value As Boolean)
            _isFarbigArchiviert = Value
        End Set
    End Property

#End Region

End Class
