' Reads one team by number, or lists of teams into a caller's data set, through the data layer.
' The constructor copies the first row of the result into private fields and keeps the last editor
' as a Mitarbeiter. The shared list methods only pass the data set through. Nothing here writes a
' team back, so the setters change the object in memory only.
Imports System
Imports System.Data
Imports EDOKALib.DataAccess
Imports QUAVARELLib.Errorhandling
Imports EDOKALib.Common.Tools

#Region "Team"
Public Class Team
#Region "Declarations"
    Private _teamNr As Integer
    Private _bezeichnung As String
    Private _kostenstellenNr As Integer
    Private _mandantNr As Integer
    Private _isAktiv As Boolean
    Private _erstelltAm As Date
    Private _mutiertAm As Date
    Private _mutiererMitarbeiter As Mitarbeiter
#End Region

#Region "Constructors"
    ''' <summary>
    ''' If the lookup returns no table or no row, every field keeps its default and TeamNr stays 0
    ''' rather than the number asked for.
    ''' </summary>
    Public Sub New(ByVal teamNr As Integer)
        Try
            Dim ds As New DataSet

            EDOKALib.DataAccess.Team.GetById(teamNr, ds)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' The number comes from the argument, not from the row.
                    _teamNr = teamNr
                    _bezeichnung = CToString(ds.Tables(0).Rows(0)("bezeichnung"))
                    _kostenstellenNr = CToInt32(ds.Tables(0).Rows(0)("kostenstellenr"))
                    _mandantNr = CToInt32(ds.Tables(0).Rows(0)("mandantnr"))
                    _isAktiv = CToBool(ds.Tables(0).Rows(0)("aktiv"))
                    _erstelltAm = CToDateTime(ds.Tables(0).Rows(0)("erstellt_am"))
                    _mutiertAm = CToDateTime(ds.Tables(0).Rows(0)("mutiert_am"))
                    ' The editor is kept as a Mitarbeiter object built from the number stored in
                    ' the mutierer column.
                    _mutiererMitarbeiter = New Mitarbeiter(CToInt32(ds.Tables(0).Rows(0)("mutierer")))
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' The caller's data set is passed on by reference, so the data layer can fill or replace the
    ''' object the caller holds.
    ''' </summary>
    Public Shared Sub GetListe(ByRef ds As DataSet)
        Try
            EDOKALib.DataAccess.Team.GetListe(ds)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Shared Sub GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Try
            EDOKALib.DataAccess.Team.GetListeByMitarbeiterNr(mitarbeiterNr, ds)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Read-only, and set only by the constructor when a row is found.
    ''' </summary>
    Public ReadOnly Property TeamNr() As Integer
        Get
            Return _teamNr
        End Get
    End Property

    Public Property Bezeichnung() As String
        Get
            Return _bezeichnung
        End Get
        Set(ByVal Value As String)
            _bezeichnung = Value
        End Set
    End Property

    Public Property KostenstellenNr() As Integer
        Get
            Return _kostenstellenNr
        End Get
        Set(ByVal Value As Integer)
            _kostenstellenNr = Value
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

    Public Property ErstelltAm() As Date
        Get
            Return _erstelltAm
        End Get
        Set(ByVal Value As Date)
            _erstelltAm = Value
        End Set
    End Property

    ''' <summary>
    ''' MutiertAm and MutiererMitarbeiter have no setters, so they always show the values of the
    ''' stored row at load time.
    ''' </summary>
    Public ReadOnly Property MutiertAm() As Date
        Get
            Return _mutiertAm
        End Get
    End Property

    Public ReadOnly Property MutiererMitarbeiter() As Mitarbeiter
        Get
            Return _mutiererMitarbeiter
        End Get
    End Property

#End Region

End Class
#End Region
