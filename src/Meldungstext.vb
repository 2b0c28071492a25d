' Loads message texts by number and can keep one instance per number in a process-wide table, so
' that later constructions copy fields instead of querying the database. The constructor asks
' LoadDataFromCache whether to copy a cached instance, to query the data layer, or to query and
' then store the result. GetInhaltById wraps this to return just the content, or a not-found
' message. Errors in loading and cache lookup are traced and rethrown.
Imports System.Data
Imports EDOKALib.Common
Imports EDOKALib.DataAccess

Imports QUAVARELLib.Errorhandling.TraceHelper

Public Class Meldungstext

    Private _meldungsTextNr As Integer
    Private _spracheNr As Integer

    Private _inhalt As String
    Private _beschreibungs As String
    Private _isAktiv As Boolean

    Private _erstelltAm As Date
    Private _mutiertAm As Date
    Private _mutiertMitarbeiterNr As Integer
    Private _mandantNr As Integer

    ''' <summary>
    ''' Shared by all instances and keyed by the integer message number, with a Meldungstext as the
    ''' value. Nothing in this class removes entries, so a cached text stays as first loaded for the
    ''' life of the process.
    ''' </summary>
    Private Shared _meldungstexte As New Hashtable


    Public Sub New(ByVal meldungsTextNr As Integer)
        Try


            ' Case 0 needs no further work because LoadDataFromCache has already copied the cached
            ' fields into this instance.
            Select Case LoadDataFromCache(meldungsTextNr)

                Case 0

                Case 1
                    LoadData(meldungsTextNr)

                Case 2
                    LoadData(meldungsTextNr)
                    ' Me is stored after LoadData even when no row was found. In that case the
                    ' cached entry carries number 0, and later lookups for the same number copy
                    ' that zero.
                    _meldungstexte.Add(meldungsTextNr, Me)

            End Select


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub LoadData(ByVal meldungsTextNr As Integer)
        Try
            Dim ds As New DataSet

            DataAccess.Meldungstext.GetById(meldungsTextNr, ds)

            ' Fields are filled only when ValidateDS accepts the DataSet, and then only from the
            ' first row of the first table. Otherwise they keep their defaults.
            If ValidateDS(ds) Then


                With ds.Tables(0)

                    _meldungsTextNr = Convert.ToInt32(.Rows(0)("meldungstextnr"))
                    _spracheNr = CToInt32(.Rows(0)("Sprache"))
                    _inhalt = CToString(.Rows(0)("inhalt"))
                    _beschreibungs = CToString(.Rows(0)("beschreibung"))
                    _isAktiv = CToBool(.Rows(0)("aktiv"))
                    _erstelltAm = CToDateTime(.Rows(0)("erstellt_am"))
                    _mutiertAm = CToDateTime(.Rows(0)("mutiert_am"))
                    _mutiertMitarbeiterNr = CToInt32(.Rows(0)("mutierer"))
                    _mandantNr = CToInt32(.Rows(0)("mandantnr"))

                End With

            End If

            ' A zero number after loading means no row was found. Construction still succeeds and
            ' only a warning is traced, so callers must check MeldungsTextNr themselves.
            If _meldungsTextNr = 0 Then
                Msg("EDOKALib.BF.Meldungstext.New", "Achtung Meldungstext wurde nicht gefunden! MeldungstextNr: " & meldungsTextNr, System.Diagnostics.TraceLevel.Warning)
            End If
        Catch ex As Exception
            Msg("EDOKALib.Meldungstext.LoadData", ex.Message & " " & ex.StackTrace, System.Diagnostics.TraceLevel.Error)
            Throw ex
        End Try



    End Sub

    Private Function LoadDataFromCache(ByVal meldungsTextNr As Integer) As Integer
        '0 = Erfolgreich geladen
        '1 = Cache ist nicht aktiv
        '2 = Cache ist aktiv, aber Meldungstext noch nicht im Cache

        Try
            ' The setting is read on every construction, so a change takes effect for the next
            ' instance. Any value other than 1 bypasses the table completely.
            If Config.GetParameterValue("CacheMeldungstexte") = 1 Then

                ' The Hashtable indexer yields Nothing for an absent key, which leads to return
                ' code 2 below.
                Dim o As Meldungstext = _meldungstexte(meldungsTextNr)

                If Not o Is Nothing Then

                    _meldungsTextNr = o.MeldungsTextNr
                    _spracheNr = o.SpracheNr
                    _inhalt = o.Inhalt
                    _beschreibungs = o.Beschreibung
                    _isAktiv = o.IsAktiv
                    _erstelltAm = o.ErstelltAm
                    _mutiertAm = o.MutiertAm
                    _mutiertMitarbeiterNr = o.MutiertMitarbeiterNr
                    _mandantNr = o.MandantNr

                    Return 0
                Else
                    Return 2
                End If
            Else
                Return 1
            End If
        Catch ex As Exception
            Msg("EDOKALib.Meldungstext.LoadDataFromCache", ex.Message & " " & ex.StackTrace, System.Diagnostics.TraceLevel.Error)
            Throw ex
        End Try

    End Function

    Public Shared Function GetInhaltById(ByVal meldungsTextNr As Integer) As String
        Try
            Dim o As New Meldungstext(meldungsTextNr)
            ' Example: for number 42 with no matching row, the result is "Der MeldungsText mit der
            ' Id 42 wurde nicht gefunden." rather than an exception.
            If o.MeldungsTextNr = 0 Then
                Return "Der MeldungsText mit der Id " & meldungsTextNr.ToString & " wurde nicht gefunden."
            Else
                Return o.Inhalt
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Getter
    Public ReadOnly Property MeldungsTextNr() As Integer
        Get
            Return _meldungsTextNr
        End Get
    End Property

    ''' <summary>
    ''' Returns the integer language number, converted implicitly to a String.
    ''' </summary>
    Public ReadOnly Property SpracheNr() As String
        Get
            Return _spracheNr
        End Get
    End Property

    Public ReadOnly Property Inhalt() As String
        Get
            Return _inhalt
        End Get
    End Property

    Public ReadOnly Property Beschreibung() As String
        Get
            Return _beschreibungs
        End Get
    End Property

    Public ReadOnly Property IsAktiv() As Boolean
        Get
            Return _isAktiv
        End Get
    End Property

    Public ReadOnly Property ErstelltAm() As Date
        Get
            Return _erstelltAm
        End Get
    End Property

    Public ReadOnly Property MutiertAm() As Date
        Get
            Return _mutiertAm
        End Get
    End Property

    Public ReadOnly Property MutiertMitarbeiterNr() As Integer
        Get
            Return _mutiertMitarbeiterNr
        End Get
    End Property

    Public ReadOnly Property MandantNr() As Integer
        Get
            Return _mandantNr
        End Get
    End Property

End Class
