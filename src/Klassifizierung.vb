' Loads one classification record by number from the data layer into an object of fields and
' properties, and passes list requests straight through to the data layer. The numbered
' constructor is the only code here that fills fields from the database. The properties read or
' overwrite those in-memory values.
Imports System.Data
Imports EDOKALib.Common
Imports EDOKALib.DataAccess
Imports EDOKALib.Common.Tools


Public Class Klassifizierung

	''' <summary>
	''' Set only from the klassenid column of the first row, so it remains 0 when the lookup returns
	''' no row.
	''' </summary>
	Private _klassenId As Integer
	Private _bezeichnung As String
	Private _beschreibung As String
	Private _isAktiv As Boolean
	Private _mandantNr As Integer
	Private _erstellerMitarbeiterNr As Integer
	Private _erstelltAm As DateTime
	Private _mutiererMitarbeiterNr As Integer
	Private _mutiertAm As DateTime
	Private _isTeamZwingend As Boolean
	Private _isFunktionsgruppeZwingend As Boolean

	''' <summary>
	''' Leaves every field at its type default (0, Nothing, False, DateTime.MinValue) and loads
	''' nothing.
	''' </summary>
	Public Sub New()
		Try
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public Sub New(ByVal klassifizierungNr As Integer)
		Try
			' GetById fills this DataSet. Only the first row of its first table is read, and an
			' empty result leaves all fields at their defaults instead of raising an error.
			Dim ds As New DataSet
			DataAccess.Klassifizierung.GetById(klassifizierungNr, ds)
			If ds.Tables.Count > 0 Then
				If ds.Tables(0).Rows.Count > 0 Then
					' These column names must match what GetById returns, and each value passes
					' through the shared conversion helpers before it is stored.
					_klassenId = CToInt32(ds.Tables(0).Rows(0)("klassenid"))
					_bezeichnung = CToString(ds.Tables(0).Rows(0)("bezeichnung"))
					_beschreibung = CToString(ds.Tables(0).Rows(0)("beschreibung"))
					_isAktiv = CToBool(ds.Tables(0).Rows(0)("aktiv"))
					_mandantNr = CToInt32(ds.Tables(0).Rows(0)("mandantnr"))
					_erstellerMitarbeiterNr = CToInt32(ds.Tables(0).Rows(0)("ersteller"))
					_erstelltAm = CToDateTime(ds.Tables(0).Rows(0)("erstellt_am"))
					_mutiertAm = CToDateTime(ds.Tables(0).Rows(0)("mutiert_am"))
					_mutiererMitarbeiterNr = CToInt32(ds.Tables(0).Rows(0)("mutierer"))
					_isTeamZwingend = CToBool(ds.Tables(0).Rows(0)("zwingendTeam"))
					_isFunktionsgruppeZwingend = CToBool(ds.Tables(0).Rows(0)("zwingendFunktion"))
				End If
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' The result arrives through the caller's DataSet reference. No Klassifizierung objects are
	''' built for the list rows.
	''' </summary>
	Public Shared Sub GetListe(ByRef ds As DataSet)
		Try
			DataAccess.Klassifizierung.GetListe(ds)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	Public ReadOnly Property KlassenId() As Integer
		Get
			Return _klassenId
		End Get
	End Property
	Public Property Bezeichnung() As String
		Get
			Return _bezeichnung
		End Get
		Set(ByVal value As String)
			_bezeichnung = value
		End Set
	End Property
	Public Property Beschreibung() As String
		Get
			Return _beschreibung
		End Get
		Set(ByVal value As String)
			_beschreibung = value
		End Set
	End Property
	Public Property IsAktiv() As Boolean
		Get
			Return _isAktiv
		End Get
		Set(ByVal value As Boolean)
			_isAktiv = value
		End Set
	End Property
	Public Property MandantNr() As Integer
		Get
			Return _mandantNr
		End Get
		Set(ByVal value As Integer)
			_mandantNr = value
		End Set
	End Property
	''' <summary>
	''' Creator and creation date have no setter, so they keep whatever the numbered constructor
	''' read.
	''' </summary>
	Public ReadOnly Property ErstellerMitarbeiterNr() As Integer
		Get
			Return _erstellerMitarbeiterNr
		End Get
	End Property
	Public ReadOnly Property ErstelltAm() As DateTime
		Get
			Return _erstelltAm
		End Get
	End Property
	''' <summary>
	''' Unlike the creator fields, the modifier and modification date can be overwritten in memory
	''' after loading.
	''' </summary>
	Public Property MutiererMitarbeiterNr() As Integer
		Get
			Return _mutiererMitarbeiterNr
		End Get
		Set(ByVal value As Integer)
			_mutiererMitarbeiterNr = value
		End Set
	End Property

	Public Property MutiertAm() As DateTime
		Get
			Return _mutiertAm
		End Get
		Set(ByVal value As DateTime)
			_mutiertAm = value
		End Set
	End Property
	Public Property IsTeamZwingend() As Boolean
		Get
			Return _isTeamZwingend
		End Get
		Set(ByVal value As Boolean)
			_isTeamZwingend = value
		End Set
	End Property

	Public Property IsFunktionsgruppeZwingend() As Boolean
		Get
			Return _isFunktionsgruppeZwingend
		End Get
		Set(ByVal value As Boolean)
			_isFunktionsgruppeZwingend = value
		End Set
	End Property

End Class
