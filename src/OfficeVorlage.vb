' Loads, edits and stores a single Office template record, with an exception type for its errors
' and a nested structure for the barcode position. The number constructor fetches a data set
' through the data layer's GetByNr and hands it to LoadData, which copies the first row into
' private fields. The properties then expose those fields for reading and editing. Save picks Add
' or Update by whether the template number is 0, throws on a nonzero result code, and then calls
' GetByNr and LoadData again so the object mirrors the stored row. Delete only clears the active
' flag and goes through Save.
Imports System
Imports EDOKALib.DataAccess
Imports QUAVARELLib.Errorhandling
#Region "OfficeVorlageException"
''' <summary>
''' Keeps its text in a private field because the base constructor is called without a message; the
''' Message override returns that field instead of the base default text.
''' </summary>
Public Class OfficeVorlageException
    Inherits System.Exception
    Private _message As String

    Public Sub New(ByVal message As String)
        MyBase.New()
        _message = message
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return _message
        End Get
    End Property
End Class
#End Region

#Region "OfficeVorlage"
''' <summary>
''' Business object for one Office template. Values come from the first row returned by GetByNr and
''' are written back through Add or Update.
''' </summary>
Public Class OfficeVorlage

    ''' <summary>
    ''' Zero marks a template that is not stored yet: Save adds a new row while this is 0 and
    ''' updates the row with this number otherwise.
    ''' </summary>
    Private _officeVorlageNr As Integer
    Private _bezeichnung As String
    Private _beschreibung As String
    Private _vorlageId As Integer
    Private _vorlageName As String
    Private _prefixDokumentName As String
    Private _isIdvVorlage As Boolean
    Private _idvId As String
    Private _officeVorlage As String
    Private _isAbsenderErsteller As Boolean
    Private _isIdvNativ As Boolean
    Private _isDokumentGeschuetzt As Boolean
    Private _isKopfzeileGenerieren As Boolean
    ''' <summary>
    ''' Held as a flag although the column is an integer. LoadData maps any nonzero value to True,
    ''' and Save writes it back through CInt, which turns True into -1 and False into 0.
    ''' </summary>
    Private _klassifizierung As Boolean
    ''' <summary>
    ''' A structure, so it is copied on assignment and is never Nothing; on an object that was never
    ''' loaded, its four numbers are 0 and it is not horizontal.
    ''' </summary>
    Private _barcode As BarcodeTyp
    Private _mandantNr As Integer
    Private _isAktiv As Boolean
    Private _erstelltAm As Date
    Private _mutiertAm As Date
    Private _mutiererMitarbeiterNr As Integer
    ''' <summary>
    ''' Stays Nothing on an object made with the parameterless constructor until it is set. Save
    ''' reads its AnwendungsNr, so it must be set before saving.
    ''' </summary>
    Private _anwendung As Anwendung
    Private _ownerMitarbeiterNr As Integer

    ''' <summary>
    ''' Leaves every field at its default, including a template number of 0, so the first Save takes
    ''' the Add branch.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' If ValidateDS rejects the result, LoadData returns early and the object keeps its defaults,
    ''' so its number stays 0 rather than the one asked for.
    ''' </summary>
    Public Sub New(ByVal officeVorlageNr As Integer)
        Try
            Dim ds As New DataSet

            EDOKALib.DataAccess.OfficeVorlage.GetByNr(ds, officeVorlageNr)
            LoadData(ds)

        Catch ex As Exception
            ' Message and stack trace are logged before the rethrow, so the log keeps the original
            ' trace even though Throw ex restarts it on the rethrown exception.
            TraceHelper.Msg("EDOKALib.BF.OfficeVorlage.New", ex.Message + " " + ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the first row of the first table into the fields and ignores any further rows. If a
    ''' conversion fails partway, the fields already assigned keep their new values, the rest keep
    ''' their old ones, and the error is logged and rethrown.
    ''' </summary>
    Private Sub LoadData(ByVal ds As DataSet)
        Dim klassifzierungsInt As Integer

        Try
            ' Exits before touching any field, so a rejected data set leaves the object with
            ' whatever it held before, which also applies when Save reloads.
            If (Not EDOKALib.Common.Tools.ValidateDS(ds)) Then
                Exit Sub
            End If

            _officeVorlageNr = EDOKALib.Common.Tools.CToInt32(ds.Tables(0).Rows(0)("office_vorlagenr"))
            _bezeichnung = NullHandler.CToString(ds.Tables(0).Rows(0)("bezeichnung"))
            _beschreibung = NullHandler.CToString(ds.Tables(0).Rows(0)("beschreibung"))
            _vorlageId = NullHandler.CToInt32(ds.Tables(0).Rows(0)("vorlageid"))
            _vorlageName = NullHandler.CToString(ds.Tables(0).Rows(0)("vorlagename"))
            _prefixDokumentName = NullHandler.CToString(ds.Tables(0).Rows(0)("prefix_dokumentname"))
            _isIdvVorlage = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("idv_vorlage"))
            _idvId = NullHandler.CToString(ds.Tables(0).Rows(0)("idv_id"))
            _officeVorlage = NullHandler.CToString(ds.Tables(0).Rows(0)("office_vorlage"))
            _isAbsenderErsteller = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("absender_ersteller"))
            _isIdvNativ = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("idv_nativ"))
            _isDokumentGeschuetzt = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("dokument_geschuetzt"))
            _isKopfzeileGenerieren = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("kopfzeile_generieren"))
            klassifzierungsInt = NullHandler.CToInt32(ds.Tables(0).Rows(0)("klassifizierung"))
            ' Example: a stored 2 or -1 gives True, and 0 gives False.
            _klassifizierung = (klassifzierungsInt <> 0)
            ' Arguments follow the BarcodeTyp constructor order of top, left, width, height and
            ' horizontal: bcpt is the top, bcpl the left, bcw the width, bch the height, and a
            ' nonzero bhorizontal makes the barcode horizontal.
            _barcode = New BarcodeTyp(EDOKALib.Common.Tools.CToInt32(ds.Tables(0).Rows(0)("bcpt")), NullHandler.CToInt32(ds.Tables(0).Rows(0)("bcpl")), EDOKALib.Common.Tools.CToInt32(ds.Tables(0).Rows(0)("bcw")), EDOKALib.Common.Tools.CToInt32(ds.Tables(0).Rows(0)("bch")), NullHandler.CToInt32(ds.Tables(0).Rows(0)("bhorizontal")) <> 0)
            _mandantNr = NullHandler.CToInt32(ds.Tables(0).Rows(0)("mandantnr"))
            _isAktiv = EDOKALib.Common.Tools.CToBool(ds.Tables(0).Rows(0)("aktiv"))
            _erstelltAm = NullHandler.CToDateTime(ds.Tables(0).Rows(0)("erstellt_am"))
            _mutiertAm = NullHandler.CToDateTime(ds.Tables(0).Rows(0)("mutiert_am"))
            _mutiererMitarbeiterNr = NullHandler.CToInt32(ds.Tables(0).Rows(0)("mutierer"))
            ' Builds a new Anwendung from the stored number on every load, replacing any object
            ' set earlier through the property.
            _anwendung = New Anwendung(NullHandler.CToInt32(ds.Tables(0).Rows(0)("anwendungnr")))
            _ownerMitarbeiterNr = NullHandler.CToInt32(ds.Tables(0).Rows(0)("owner"))

        Catch ex As Exception
            TraceHelper.Msg("EDOKALib.BF.OfficeVorlage.ConstructorHelper", ex.Message + " " + ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a new row when the template number is 0, otherwise updates it. A result of 0 from the
    ''' data layer is taken as success, and only then is the returned number adopted. The object is
    ''' then reloaded from storage, so the fields hold the stored values rather than the in-memory
    ''' ones.
    ''' </summary>
    Public Function Save(ByVal mutierer As Integer)
        ' Result code from Add or Update; 0 means success, and any other value leads to the
        ' exception below.
        Dim res As Integer
        ' Handed to Add and adopted as the template number only when Add returns 0.
        Dim newOfficeVorlageNr As Integer

        Try
            If _officeVorlageNr = 0 Then

                ' The classification flag goes out as CInt of a Boolean, so True is stored as -1;
                ' the barcode values are read through the structure's properties.
                res = EDOKALib.DataAccess.OfficeVorlage.Add(newOfficeVorlageNr, _bezeichnung, _beschreibung, _vorlageId, _vorlageName, _prefixDokumentName, _isIdvVorlage, _idvId, _officeVorlage, _isAbsenderErsteller, _isIdvNativ, _isDokumentGeschuetzt, _isKopfzeileGenerieren, CInt(_klassifizierung), _barcode.Top, _barcode.Left, _barcode.Width, _barcode.Height, _barcode.IsHorizontal, _mandantNr, _isAktiv, _erstelltAm, _mutiertAm, _mutiererMitarbeiterNr, _anwendung.AnwendungsNr, _ownerMitarbeiterNr)
                If res = 0 Then
                    _officeVorlageNr = newOfficeVorlageNr
                End If

            Else
                res = EDOKALib.DataAccess.OfficeVorlage.Update(_officeVorlageNr, _bezeichnung, _beschreibung, _vorlageId, _vorlageName, _prefixDokumentName, _isIdvVorlage, _idvId, _officeVorlage, _isAbsenderErsteller, _isIdvNativ, _isDokumentGeschuetzt, _isKopfzeileGenerieren, CInt(_klassifizierung), _barcode.Top, _barcode.Left, _barcode.Width, _barcode.Height, _barcode.IsHorizontal, _mandantNr, _isAktiv, _erstelltAm, _mutiertAm, _mutiererMitarbeiterNr, _anwendung.AnwendungsNr, _ownerMitarbeiterNr)
            End If
            ' Covers both branches: a failed Add leaves the number at 0, a failed Update leaves it
            ' unchanged, and neither reaches the reload below.
            If res <> 0 Then
                ' The exception type and its text come from the document-type error enumeration
                ' and the message table, not from OfficeVorlageException; the Catch below logs it
                ' and rethrows it.
                Throw (New DokumentartException(Meldungstext.GetInhaltById(DokumentartException.DokumentartError.FehlerBeimSpeichern)))
            End If
            Dim ds As New DataSet

            ' Reloads through the property, which after a successful Add already holds the new
            ' number, so this reads the row that was just created.
            EDOKALib.DataAccess.OfficeVorlage.GetByNr(ds, OfficeVorlageNr)
            LoadData(ds)

        Catch ex As Exception
            TraceHelper.Msg("EDOKALib.BF.OfficeVorlage.Save", ex.Message + " " + ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' A soft delete: the row is kept and only marked inactive. On an object whose number is still
    ''' 0, this adds a new inactive row instead.
    ''' </summary>
    Public Function Delete(ByVal mutierer As Integer)
        Try
            _isAktiv = False
            ' Errors from Save are logged there and logged again here before they are rethrown.
            Save(mutierer)

        Catch ex As Exception
            TraceHelper.Msg("EDOKALib.BF.OfficeVorlage.Delete", ex.Message + " " + ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writable, so setting it to 0 on a loaded object makes the next Save add a copy, and setting
    ''' another number makes Save update that row.
    ''' </summary>
    Public Property OfficeVorlageNr() As Integer
        Get
            Return _officeVorlageNr
        End Get
        Set(ByVal Value As Integer)
            _officeVorlageNr = Value
        End Set
    End Property


    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(ByVal Value As String)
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


    Public Property VorlageId() As Integer
        Get
            Return _vorlageId
        End Get
        Set(ByVal Value As Integer)
            _vorlageId = Value
        End Set
    End Property

    Public Property VorlageName() As String
        Get
            Return _vorlageName
        End Get
        Set(ByVal Value As String)
            _vorlageName = Value
        End Set
    End Property

    Public Property PrefixDokumentName() As String
        Get
            Return _prefixDokumentName
        End Get
        Set(ByVal Value As String)
            _prefixDokumentName = Value
        End Set
    End Property

    Public Property IsIdvVorlage() As Boolean
        Get
            Return _isIdvVorlage
        End Get
        Set(ByVal Value As Boolean)
            _isIdvVorlage = Value
        End Set
    End Property

    Public Property IdvId() As String
        Get
            Return _idvId
        End Get
        Set(ByVal Value As String)
            _idvId = Value
        End Set
    End Property

    Public Property OfficeVorlage() As String
        Get
            Return _officeVorlage
        End Get
        Set(ByVal Value As String)
            _officeVorlage = Value
        End Set
    End Property

    Public Property IsIdvNativ() As Boolean
        Get
            Return _isIdvNativ
        End Get
        Set(ByVal Value As Boolean)
            _isIdvNativ = Value
        End Set
    End Property

    Public Property IsKopfzeileGenerieren() As Boolean
        Get
            Return _isKopfzeileGenerieren
        End Get
        Set(ByVal Value As Boolean)
            _isKopfzeileGenerieren = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a copy of the structure, whose properties are read-only, so a new barcode position
    ''' is set by assigning a whole new BarcodeTyp here.
    ''' </summary>
    Public Property BarcodeMember() As BarcodeTyp
        Get
            Return _barcode
        End Get
        Set(ByVal Value As BarcodeTyp)
            _barcode = Value
        End Set
    End Property

    Public Property MandantNr() As Integer
        Get
            Return _mandantNr
        End Get
        Set(ByVal Value As Integer)
            _mandantNr = Value
        End Set
    End Property

    ''' <summary>
    ''' Delete clears this flag and saves. Setting it back to True and calling Save stores the
    ''' record as active again.
    ''' </summary>
    Public Property IsAktiv() As Boolean
        Get
            Return _isAktiv
        End Get
        Set(ByVal Value As Boolean)
            _isAktiv = Value
        End Set
    End Property

    Public Property ErstelltAm() As Date
        Get
            Return _erstelltAm
        End Get
        Set(ByVal Value As Date)
            _erstelltAm = Value
        End Set
    End Property

    Public Property MutiertAm() As Date
        Get
            Return _mutiertAm
        End Get
        Set(ByVal Value As Date)
            _mutiertAm = Value
        End Set
    End Property

    Public Property MutiererMitarbeiterNr() As Integer
        Get
            Return _mutiererMitarbeiterNr
        End Get
        Set(ByVal Value As Integer)
            _mutiererMitarbeiterNr = Value
        End Set
    End Property

    Public Property Anwendung() As Anwendung
        Get
            Return _anwendung
        End Get
        Set(ByVal Value As Anwendung)
            _anwendung = Value
        End Set
    End Property

    Public Property OwnerMitarbeiterNr() As Integer
        Get
            Return _ownerMitarbeiterNr
        End Get
        Set(ByVal Value As Integer)
            _ownerMitarbeiterNr = Value
        End Set
    End Property

#Region "Barcode"
    ''' <summary>
    ''' Position and orientation of the barcode. The values are set only by the constructor and are
    ''' exposed through read-only properties.
    ''' </summary>
    Public Structure BarcodeTyp

        Private _top As Integer
        Private _left As Integer
        Private _width As Integer
        Private _height As Integer
        Private _isHorizontal As Boolean

        Sub New(ByVal top As Integer, ByVal left As Integer, ByVal width As Integer, ByVal height As Integer, ByVal isHorizontal As Boolean)
            Try

                _top = top
                _left = left
                _width = width
                _height = height
                _isHorizontal = isHorizontal

            Catch ex As Exception
                TraceHelper.Msg("EDOKALib.BF.OfficeVorlage.Barcode", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            End Try
        End Sub

        ''' <summary>
        ''' These properties have no As clause, so they return Object; Save passes them to Add and
        ''' Update as they are.
        ''' </summary>
        Public ReadOnly Property Top()
            Get
                Return _top
            End Get
        End Property

        Public ReadOnly Property Left()
            Get
                Return _left
            End Get
        End Property

        Public ReadOnly Property Height()
            Get
                Return _height
            End Get
        End Property

        Public ReadOnly Property Width()
            Get
                Return _width
            End Get
        End Property

        Public ReadOnly Property IsHorizontal()
            Get
                Return _isHorizontal
            End Get
        End Property
    End Structure
#End Region

End Class

#End Region
