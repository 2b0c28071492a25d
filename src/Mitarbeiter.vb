' Represents one employee record as a business object. Constructors load a row through the
' data-access layer into private fields, properties expose and edit those fields, and Save writes
' them back. Save first checks the team and function-group assignments against the employee's
' classification. It then inserts or updates the row, depending on whether the number is still
' zero or below. After that it applies the Added and Modified rows of the team and function-group
' sets it was given, and reloads. The shared list methods only forward filter values to the data
' layer, and MitarbeiterException carries a text that replaces the base message.
Imports EDOKALib.DataAccess
Imports EDOKALib.Common
Imports EDOKALib.Common.Tools
Imports QUAVARELLib.ErrorHandling

Public Class Mitarbeiter
  ''' <summary>
  ''' Zero marks an object not yet stored. Save inserts while the number is zero or less, and
  ''' afterwards the field holds the number returned by Insert or loaded by LoadData.
  ''' </summary>
  Private _mitarbeiterNr As Integer = 0
  Private _vorname As String
  Private _nachname As String
  Private _kurzZeichen As String
  Private _anrede As String
  Private _tgNummer As String
  Private _email As String
  Private _fax As String
  Private _telefon As String
  Private _unterschriftText As String
  Private _spracheNr As Integer
  Private _fuerMandantNr As Integer
  Private _showTipp As Boolean
  Private _partnerNr As Integer
  Private _mandantNr As Integer
  Private _isAktiv As Boolean
  ''' <summary>
  ''' The creation and change dates and the changer's number are filled only by LoadData. Save takes
  ''' the changer as an argument instead of using these fields.
  ''' </summary>
  Private _erstelltAm As Date
  Private _mutiertAm As Date
  Private _mutiererMitarbeiterNr As Integer
  Private _isMailEmpfang As Boolean
  Private _isEdokaMessage As Boolean

  Private _funktion As String
  Private _isMailDirektVersenden As Boolean
  Private _rang As String
  Private _isMailDokumentRueckgang As Boolean
  ''' <summary>
  ''' Selects the Klassifizierung that Save checks the team and function-group counts against, so it
  ''' must be set before Save is called.
  ''' </summary>
  Private _klassifizierungNr As Integer
  Private _isEdokaMail As Boolean
  Private _isJournalisierung As Boolean
  Private _isGebMeldung As Boolean
  Private _mail1 As String

  Private _funktionsgruppen() As Funktionsgruppe

  ''' <summary>
  ''' Leaves every field at its default, so _mitarbeiterNr stays 0 and the first Save inserts a new
  ''' row.
  ''' </summary>
  Public Sub New()
    Try

    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Fills a DataSet by number and copies its first row into the fields. If ValidateDS rejects the
  ''' set, the fields keep their defaults and the object behaves as a new one.
  ''' </summary>
  Public Sub New(ByVal mitarbeiterNr As Integer)
    Try
      Dim ds As New DataSet
      DataAccess.Mitarbeiter.GetById(mitarbeiterNr, ds)
      LoadData(ds)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Takes the same loading path as the number constructor, but the row is looked up by the TG
  ''' number string.
  ''' </summary>
  Public Sub New(ByVal tgNummer As String)
    Try
      Dim ds As New DataSet
      DataAccess.Mitarbeiter.GetByTgNummer(tgNummer, ds)
      LoadData(ds)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' The three list methods share one data call that takes a team number and a function-group
  ''' number. This one passes 0 for both, and the others set exactly one of them. The caller's
  ''' DataSet is filled in place.
  ''' </summary>
  Public Shared Sub GetListe(ByRef dsMitarbeiter As DataSet)
    Try
      DataAccess.Mitarbeiter.GetListe(0, 0, dsMitarbeiter)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Shared Sub GetListeByTeamNr(ByVal teamNr As Integer, ByRef dsMitarbeiter As DataSet)
    Try
      DataAccess.Mitarbeiter.GetListe(teamNr, 0, dsMitarbeiter)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Shared Sub GetListeByFunktionsGruppeNr(ByVal funktionsGruppeNr As Integer, ByRef dsMitarbeiter As DataSet)
    Try
      DataAccess.Mitarbeiter.GetListe(0, funktionsGruppeNr, dsMitarbeiter)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub


  ''' <summary>
  ''' Works on the stored number, so call it after the object is loaded or saved. On a new object it
  ''' passes 0.
  ''' </summary>
  Public Function CreateNewStandardProfil(ByVal mutiererMitarbeiterNr As Integer)
    Try
      DataAccess.Mitarbeiter.CreateNewStandardProfil(_mitarbeiterNr, mutiererMitarbeiterNr)
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Passes Nothing for both sets, which GetRowCountAfterSave counts as 0 rows. If the
  ''' classification requires a team or a function group, this overload throws. If the
  ''' classification forbids them, the checks pass.
  ''' </summary>
  Public Function Save(ByVal mutiererMitarbeiterNr As Integer)
    Try
      Save(Nothing, Nothing, mutiererMitarbeiterNr)
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Checks the team and function-group counts against the classification first. Then it writes
  ''' the employee row, saves team and function-group changes, and reloads the employee.
  ''' </summary>
  Public Function Save(ByVal dsMaTeams As DataSet, ByVal dsMaFunktionsGruppen As DataSet, ByVal mutiererMitarbeiterNr As Integer)
    Try
      'Ist Team pflicht?
      Dim klass As Klassifizierung
      ' The checks run before the employee row is written, so an exception here stores nothing.
      klass = New Klassifizierung(_klassifizierungNr)
      ' The classification is built from _klassifizierungNr as it stands now, so a changed
      ' KlassifizierungNr is checked before it is written.
      If klass.IsTeamZwingend Then
        ' Example: a classification that requires a team, given a set with only inactive team
        ' rows, counts 0. It then throws the message text with id 310, formatted with the
        ' classification's Bezeichnung.
        If GetRowCountAfterSave(dsMaTeams) <= 0 Then
          'Muss mindestens ein Team zugewiesen sein
          Throw New EDOKALib.BusinessFacade.MitarbeiterException(String.Format(Meldungstext.GetInhaltById(310), klass.Bezeichnung))
        End If
      Else
        If GetRowCountAfterSave(dsMaTeams) > 0 Then
          'Es dürfen keine Teams zugewiesen werden
          Throw New EDOKALib.BusinessFacade.MitarbeiterException(String.Format(Meldungstext.GetInhaltById(317), klass.Bezeichnung))
        End If
      End If

      'Ist Funktionsgruppe pflicht ?
      If klass.IsFunktionsgruppeZwingend Then
        If GetRowCountAfterSave(dsMaFunktionsGruppen) <= 0 Then
          'Muss mindestens eine Funktionsgruppe zugewiesen sein
          Throw New EDOKALib.BusinessFacade.MitarbeiterException(String.Format(Meldungstext.GetInhaltById(311), klass.Bezeichnung))
        End If
      Else
        If GetRowCountAfterSave(dsMaFunktionsGruppen) > 0 Then
          'Es dürfen keine Funktionsgruppen zugewiesen werden
          Throw New EDOKALib.BusinessFacade.MitarbeiterException(String.Format(Meldungstext.GetInhaltById(318), klass.Bezeichnung))
        End If
      End If

      ' Insert returns the new number. It must be in _mitarbeiterNr before the team and
      ' function-group loops run, since their new rows take it.
      If _mitarbeiterNr <= 0 Then
        _mitarbeiterNr = _
        DataAccess.Mitarbeiter.Insert(_vorname, _nachname,
        _kurzZeichen, _anrede, _tgNummer,
        _email, _fax, _telefon, _unterschriftText,
        _spracheNr, _fuerMandantNr, _showTipp, _partnerNr,
        _mandantNr, _isAktiv, _isMailEmpfang, _isEdokaMessage,
        _funktion, _isMailDirektVersenden, _rang,
        _isMailDokumentRueckgang, _klassifizierungNr,
        _isEdokaMail, _isJournalisierung, _isGebMeldung, _mail1, mutiererMitarbeiterNr)
      Else
        ' Update writes every field, so a property left untouched on a loaded object is written
        ' back with its loaded value.
        DataAccess.Mitarbeiter.Update(_mitarbeiterNr, _vorname, _nachname,
        _kurzZeichen, _anrede, _tgNummer,
        _email, _fax, _telefon, _unterschriftText,
        _spracheNr, _fuerMandantNr, _showTipp, _partnerNr,
        _mandantNr, _isAktiv, _isMailEmpfang, _isEdokaMessage,
        _funktion, _isMailDirektVersenden, _rang,
        _isMailDokumentRueckgang, _klassifizierungNr,
        _isEdokaMail, _isJournalisierung, _isGebMeldung, _mail1, mutiererMitarbeiterNr)
      End If

      'TeamMitarbeiter speichern
      If Not IsNothing(dsMaTeams) Then
        ' Only the first table is read. Added rows create a new team link and Modified rows change
        ' an existing one; rows in other states cause no write.
        For Each r As DataRow In dsMaTeams.Tables(0).Rows
          Select Case r.RowState
            Case DataRowState.Added
              Dim ma4team As New TeamMitarbeiter
              ma4team.Anteil = CToInt32(r.Item("anteil"))
              ma4team.IsAktiv = CBool(r.Item("aktiv"))
              ma4team.MandantNr = CInt(r.Item("mandantnr"))
              ma4team.MitarbeiterNr = _mitarbeiterNr
              ' Each new link loads a Team object by the teamnr of the row.
              ma4team.Team = New Team(CToInt32(r.Item("teamnr")))
              ma4team.Save(mutiererMitarbeiterNr)
            Case DataRowState.Modified
              Dim ma4Team As TeamMitarbeiter
              ' An existing link is loaded by its own number, and only Anteil and aktiv are
              ' changed. Its team and mandant stay as stored.
              ma4Team = New TeamMitarbeiter(CToInt32(r.Item("teammitarbeiternr")))
              ma4Team.Anteil = CInt(r.Item("anteil"))
              ma4Team.IsAktiv = CBool(r.Item("aktiv"))
              ma4Team.Save(mutiererMitarbeiterNr)
          End Select
        Next
      End If


      If Not IsNothing(dsMaFunktionsGruppen) Then
        For Each r As DataRow In dsMaFunktionsGruppen.Tables(0).Rows
          Select Case r.RowState
            Case DataRowState.Added
              ' An Added row marked inactive is skipped, so this loop never inserts an inactive
              ' membership.
              If CToBool(r.Item("aktiv")) Then
                ' Like the team rows above, new memberships take this object's number.
                MitarbeiterFunktionsgruppe.Insert(_mitarbeiterNr, CToInt32(r.Item("funktionsgruppenr")), mutiererMitarbeiterNr)
              End If
            Case DataRowState.Modified
              ' Modified rows only switch the activity flag of the existing membership, addressed
              ' by its link number.
              MitarbeiterFunktionsgruppe.SetAktiv(CToInt32(r.Item("mitarbeiter_funktionsgruppenr")), CToBool(r.Item("aktiv")), mutiererMitarbeiterNr)
          End Select
        Next
      End If


      '----- Mitarbeiter neu laden
      Dim ds As New DataSet
      ' Reloading fills ErstelltAm, MutiertAm and MutiererMitarbeiterNr, which Save does not set
      ' itself, and takes a newly inserted row into the fields.
      DataAccess.Mitarbeiter.GetById(_mitarbeiterNr, ds)
      LoadData(ds)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Copies the first row of the first table into the fields by column name; the last name comes
  ''' from the column "name". When ValidateDS returns False the method returns early and the fields
  ''' keep their previous values.
  ''' </summary>
  Private Sub LoadData(ByVal ds As DataSet)
    Try
      If Not ValidateDS(ds) Then
        Exit Sub
      End If


      _mitarbeiterNr = CToInt32(ds.Tables(0).Rows(0).Item("mitarbeiterNr"))
      _vorname = CToString(ds.Tables(0).Rows(0).Item("vorname"))
      _nachname = CToString(ds.Tables(0).Rows(0).Item("name"))
      _kurzZeichen = CToString(ds.Tables(0).Rows(0).Item("kurzzeichen"))
      _anrede = CToString(ds.Tables(0).Rows(0).Item("anrede"))
      _tgNummer = CToString(ds.Tables(0).Rows(0).Item("tgnummer"))
      _email = CToString(ds.Tables(0).Rows(0).Item("email"))
      _fax = CToString(ds.Tables(0).Rows(0).Item("fax"))
      _telefon = CToString(ds.Tables(0).Rows(0).Item("telefon"))
      _unterschriftText = CToString(ds.Tables(0).Rows(0).Item("unterschrift_text"))
      _spracheNr = CToInt32(ds.Tables(0).Rows(0).Item("sprache"))
      _fuerMandantNr = CToInt32(ds.Tables(0).Rows(0).Item("fuermandant"))
      _showTipp = CToBool(ds.Tables(0).Rows(0).Item("showtip"))
      _partnerNr = CToInt32(ds.Tables(0).Rows(0).Item("partnernr"))
      _mandantNr = CToInt32(ds.Tables(0).Rows(0).Item("mandantnr"))
      _isAktiv = CToBool(ds.Tables(0).Rows(0).Item("aktiv"))
      _erstelltAm = CToDateTime(ds.Tables(0).Rows(0).Item("erstellt_am"))
      _mutiertAm = CToDateTime(ds.Tables(0).Rows(0).Item("mutiert_am"))
      _mutiererMitarbeiterNr = CToInt32(ds.Tables(0).Rows(0).Item("mutierer"))
      _isMailEmpfang = CToBool(ds.Tables(0).Rows(0).Item("mailempfang"))
      _isEdokaMessage = CToBool(ds.Tables(0).Rows(0).Item("EdokaMesasge"))

      _funktion = CToString(ds.Tables(0).Rows(0).Item("funktion"))
      _isMailDirektVersenden = CToBool(ds.Tables(0).Rows(0).Item("MailDirektVersenden"))
      _rang = CToString(ds.Tables(0).Rows(0).Item("Rang"))
      _isMailDokumentRueckgang = CToBool(ds.Tables(0).Rows(0).Item("MailDokumentrueckgang"))
      _klassifizierungNr = CToInt32(ds.Tables(0).Rows(0).Item("klassifizierung"))
      _isEdokaMail = CToBool(ds.Tables(0).Rows(0).Item("edoka_mail"))
      _isJournalisierung = CToBool(ds.Tables(0).Rows(0).Item("journalisierung"))
      _isGebMeldung = CToBool(ds.Tables(0).Rows(0).Item("GebMeldung"))
      _mail1 = CToString(ds.Tables(0).Rows(0).Item("Mail_1"))

    Catch ex As Exception
      ' Errors are traced with their message and stack trace at error level, then rethrown to the
      ' caller.
      TraceHelper.Msg("EDOKALib.BF.Parameter.LoadData", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Returns 0 for Nothing. The row state is tested first, so aktiv is not read on a deleted row.
  ''' Convert.ToBoolean throws on DBNull. Example: an active Added row plus an inactive Unchanged
  ''' row gives 1.
  ''' </summary>
  Private Function GetRowCountAfterSave(ByVal ds2Validate As DataSet) As Integer
    Try
      If IsNothing(ds2Validate) Then
        Return 0
      End If
      Dim rowCount As Integer = 0
      For Each r As DataRow In ds2Validate.Tables(0).Rows
        ' A row is counted only if it survives the save (Added, Modified or Unchanged) and its
        ' aktiv is True. Deleted rows are never counted.
        If (r.RowState = DataRowState.Added Or _
        r.RowState = DataRowState.Modified Or _
        r.RowState = DataRowState.Unchanged) AndAlso _
        Convert.ToBoolean(r.Item("aktiv")) Then
          rowCount += 1
        End If
      Next

      Return rowCount
    Catch ex As Exception
      Throw ex
    End Try
  End Function

#Region "Properties"

  ''' <summary>
  ''' Read-only: the number changes only through LoadData or the insert in Save.
  ''' </summary>
  Public ReadOnly Property MitarbeiterNr() As Integer
    Get
      Return _mitarbeiterNr
    End Get
  End Property

  Public Property Vorname() As String
    Get
      Return _vorname
    End Get
    Set(ByVal Value As String)
      _vorname = Value
    End Set
  End Property

  Public Property Nachname() As String
    Get
      Return _nachname
    End Get
    Set(ByVal Value As String)
      _nachname = Value
    End Set
  End Property

  ''' <summary>
  ''' Last name first, joined by one space: Nachname "A" and Vorname "B" give "A B". A part that is
  ''' Nothing concatenates as an empty string, and the space remains.
  ''' </summary>
  Public ReadOnly Property AnzeigeName() As String
    Get
      Return _nachname & " " & _vorname
    End Get
  End Property

  Public Property KurzZeichen() As String
    Get
      Return _kurzZeichen
    End Get
    Set(ByVal Value As String)
      _kurzZeichen = Value
    End Set
  End Property

  Public Property Anrede() As String
    Get
      Return _anrede
    End Get
    Set(ByVal Value As String)
      _anrede = Value
    End Set
  End Property

  Public Property TGNummer() As String
    Get
      Return _tgNummer
    End Get
    Set(ByVal Value As String)
      _tgNummer = Value
    End Set
  End Property

  Public Property EMail() As String
    Get
      Return _email
    End Get
    Set(ByVal Value As String)
      _email = Value
    End Set
  End Property

  Public Property Fax() As String
    Get
      Return _fax
    End Get
    Set(ByVal Value As String)
      _fax = Value
    End Set
  End Property

  Public Property Telefon() As String
    Get
      Return _telefon
    End Get
    Set(ByVal Value As String)
      _telefon = Value
    End Set
  End Property

  Public Property UnterschritText() As String
    Get
      Return _unterschriftText
    End Get
    Set(ByVal Value As String)
      _unterschriftText = Value
    End Set
  End Property

  Public Property SpracheNr() As Integer
    Get
      Return _spracheNr
    End Get
    Set(ByVal Value As Integer)
      _spracheNr = Value
    End Set
  End Property

  Public Property FuerMandantNr() As Integer
    Get
      Return _fuerMandantNr
    End Get
    Set(ByVal Value As Integer)
      _fuerMandantNr = Value
    End Set
  End Property

  Public Property ShowTipp() As Boolean
    Get
      Return _showTipp
    End Get
    Set(ByVal Value As Boolean)
      _showTipp = Value
    End Set
  End Property

  Public Property PartnerNr() As Integer
    Get
      Return _partnerNr
    End Get
    Set(ByVal Value As Integer)
      _partnerNr = Value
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

  Public Property IsAktiv() As Boolean
    Get
      Return _isAktiv
    End Get
    Set(ByVal Value As Boolean)
      _isAktiv = Value
    End Set
  End Property

  ''' <summary>
  ''' ErstelltAm, MutiertAm and MutiererMitarbeiterNr have no setter and are set only by LoadData.
  ''' </summary>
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

  Public ReadOnly Property MutiererMitarbeiterNr() As Integer
    Get
      Return _mutiererMitarbeiterNr
    End Get
  End Property
  Public Property IsMailEmpfang() As Boolean
    Get
      Return _isMailEmpfang
    End Get
    Set(ByVal Value As Boolean)
      _isMailEmpfang = Value
    End Set
  End Property
  Public Property IsEdokaMessage() As Boolean
    Get
      Return _isEdokaMessage
    End Get
    Set(ByVal Value As Boolean)
      _isEdokaMessage = Value
    End Set
  End Property


  Public Property Funktion() As String
    Get
      Return _funktion
    End Get
    Set(ByVal Value As String)
      _funktion = Value
    End Set
  End Property

  Public Property IsMailDirektVersenden() As Boolean
    Get
      Return _isMailDirektVersenden
    End Get
    Set(ByVal Value As Boolean)
      _isMailDirektVersenden = Value
    End Set
  End Property

  Public Property Rang() As String
    Get
      Return _rang
    End Get
    Set(ByVal Value As String)
      _rang = Value
    End Set
  End Property

  Public Property IsMailDokumentRueckgang() As Boolean
    Get
      Return _isMailDokumentRueckgang
    End Get
    Set(ByVal Value As Boolean)
      _isMailDokumentRueckgang = Value
    End Set
  End Property

  Public Property KlassifizierungNr() As Integer
    Get
      Return _klassifizierungNr
    End Get
    Set(ByVal Value As Integer)
      _klassifizierungNr = Value
    End Set
  End Property

  Public Property IsEdokaMail() As Boolean
    Get
      Return _isEdokaMail
    End Get
    Set(ByVal Value As Boolean)
      _isEdokaMail = Value
    End Set
  End Property

  Public Property Journalisierung() As Boolean
    Get
      Return _isJournalisierung
    End Get
    Set(ByVal Value As Boolean)
      _isJournalisierung = Value
    End Set
  End Property

  Public Property IsGebMeldung() As Boolean
    Get
      Return _isGebMeldung
    End Get
    Set(ByVal Value As Boolean)
      _isGebMeldung = Value
    End Set
  End Property

  Public Property Mail1() As String
    Get
      Return _mail1
    End Get
    Set(ByVal Value As String)
      _mail1 = Value
    End Set
  End Property
#End Region

End Class

''' <summary>
''' Holds its own text and returns it from Message. The base Exception is created without a message,
''' so only the override carries the text.
''' </summary>
Public Class MitarbeiterException
  Inherits Exception

  Private _message As String

  Public Sub New(ByVal message As String)
    _message = message
  End Sub
  Public Overrides ReadOnly Property Message() As String
    Get
      Return _message
    End Get
  End Property

End Class
