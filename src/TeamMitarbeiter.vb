' Holds one assignment of an employee to a team with a share. It is loaded by number and written
' back through Save. A number of -1 marks an assignment that is not stored yet: Save inserts while
' the number is negative and updates otherwise. The constructor builds a Team from the stored team
' number, so loading an assignment also constructs its team. The shared methods pass lists and
' deletes straight to the data layer.
Imports System
Imports System.Data
Imports EDOKALib.DataAccess
Imports QUAVARELLib.Errorhandling
Imports EDOKALib.Common.Tools

#Region "TeamMitarbeiter"
Public Class TeamMitarbeiter
#Region "Declarations"
    ''' <summary>
    ''' -1 rather than 0 marks a new assignment, and Save decides by a negative value; loading a row
    ''' replaces it with the constructor argument.
    ''' </summary>
    Private _teamMitarbeiterNr As Integer = -1
    Private _team As Team
    Private _mitarbeiterNr As Integer
    Private _anteil As Integer
    Private _mandantNr As Integer
    Private _isAktiv As Boolean
    Private _erstelltAm As Date
    Private _mutiertAm As Date
    Private _mutiererMitarbeiter As Mitarbeiter
#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' If no row is found, the number stays -1, so a later Save inserts a new assignment instead of
    ''' updating.
    ''' </summary>
    Public Sub New(ByVal teamMitarbeiterNr As Integer)
        Try
            Dim ds As New DataSet

            EDOKALib.DataAccess.TeamMitarbeiter.GetById(teamMitarbeiterNr, ds)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    _teamMitarbeiterNr = teamMitarbeiterNr
                    ' Builds a full Team object through the Team constructor, which runs its own
                    ' lookup by that number.
                    _team = New Team(CToInt32(ds.Tables(0).Rows(0)("teamNr")))
                    _mitarbeiterNr = CToInt32(ds.Tables(0).Rows(0)("mitarbeiternr"))
                    _anteil = CToInt32(ds.Tables(0).Rows(0)("anteil"))
                    _mandantNr = CToInt32(ds.Tables(0).Rows(0)("mandantnr"))
                    _isAktiv = CToBool(ds.Tables(0).Rows(0)("aktiv"))
                    _erstelltAm = CToDateTime(ds.Tables(0).Rows(0)("erstellt_am"))
                    _mutiertAm = CToDateTime(ds.Tables(0).Rows(0)("mutiert_am"))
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
    ''' Fills the caller's data set with the assignments of one employee; the data set is passed by
    ''' reference, so the data layer can replace it.
    ''' </summary>
    Public Shared Sub GetListe(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
        Try
            EDOKALib.DataAccess.TeamMitarbeiter.GetListByMitarbeiterNr(mitarbeiterNr, ds)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works by number alone without loading the assignment, and hands the editor number to the
    ''' data layer with it.
    ''' </summary>
    Public Shared Function Delete(ByVal teamMitarbeiterNr As Integer, ByVal mutiererMitarbeiterNr As Integer)
        Try
            EDOKALib.DataAccess.TeamMitarbeiter.Delete(teamMitarbeiterNr, mutiererMitarbeiterNr)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' The Team must be set first, because both branches read its TeamNr. Nothing reads back a new
    ''' number after Insert, so _teamMitarbeiterNr stays -1 and each further call on the same object
    ''' takes the Insert branch again.
    ''' </summary>
    Public Function Save(ByVal mutiererMitarbeiterNr As Integer)
        Try
            If _teamMitarbeiterNr < 0 Then
                ' The editor number comes from the argument, not from any field, and the creation
                ' and change dates are not passed on.
                EDOKALib.DataAccess.TeamMitarbeiter.Insert(_team.TeamNr, _mitarbeiterNr, _anteil, _mandantNr, _isAktiv, mutiererMitarbeiterNr)
            Else
                EDOKALib.DataAccess.TeamMitarbeiter.Update(_teamMitarbeiterNr, _team.TeamNr, _mitarbeiterNr, _anteil, _mandantNr, _isAktiv, mutiererMitarbeiterNr)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read-only, so only the number constructor can take an object out of the insert state.
    ''' </summary>
    Public ReadOnly Property TeamMitarbeiterNr() As Integer
        Get
            Return _teamMitarbeiterNr
        End Get
    End Property

    ''' <summary>
    ''' Save reads TeamNr from this object, so it must not be Nothing when saving.
    ''' </summary>
    Public Property Team() As Team
        Get
            Return _team
        End Get
        Set(ByVal Value As Team)
            _team = Value
        End Set
    End Property

    Public Property MitarbeiterNr() As Integer
        Get
            Return _mitarbeiterNr
        End Get
        Set(ByVal Value As Integer)
            _mitarbeiterNr = Value
        End Set
    End Property

    Public Property Anteil() As Integer
        Get
            Return _anteil
        End Get
        Set(ByVal Value As Integer)
            _anteil = Value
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

    Public ReadOnly Property ErstelltAm() As Date
        Get
            Return _erstelltAm
        End Get
    End Property

    Public Property MutiertAm() As Date
        Get
            Return _mutiertAm
        End Get
        Set(ByVal Value As Date)
            _mutiertAm = Value
        End Set
    End Property

    Public ReadOnly Property MutiererMitarbeiter() As Mitarbeiter
        Get
            Return _mutiererMitarbeiter
        End Get
    End Property
#End Region

End Class
#End Region
