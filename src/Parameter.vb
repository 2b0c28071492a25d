' Represents one configuration parameter, read by name and optionally for one user. Both named
' constructors go through ConstructorHelper, which asks the data layer's GetParameter for a data
' set and passes it to LoadData to copy the first row into the fields. The properties read and
' write those fields in memory only, because nothing here writes them back.
Imports System
Imports System.Data
Imports EDOKALib.DataAccess
Imports QUAVARELLib.Errorhandling

Public Class Parameter

#Region "Declarations"
    Private _parameterId As Integer
    Private _benutzerNr As Integer
    Private _name As String
    ''' <summary>
    ''' Starts as an empty string, so Wert is never Nothing on an object that was not loaded or
    ''' whose data set was rejected.
    ''' </summary>
    Private _wert As String = ""
    Private _datentyp As Datentyp
    Private _beschreibung As String
    Private _aktiv As Boolean
    Private _mutiererId As Integer
    Private _mutiertAm As Date
#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Looks the parameter up with user number 0.
    ''' </summary>
    Public Sub New(ByVal parameterName As String)
        Me.ConstructorHelper(parameterName, 0)
    End Sub

    Public Sub New(ByVal parameterName As String, ByVal benutzerNr As Integer)
        Me.ConstructorHelper(parameterName, benutzerNr)
    End Sub

    ''' <summary>
    ''' Serves both named constructors. If no usable row comes back, LoadData returns early and
    ''' every field keeps its default, with Wert as an empty string.
    ''' </summary>
    Private Sub ConstructorHelper(ByVal parameterName As String, ByVal benutzerNr As Integer)
        Try
            Dim ds As New DataSet

            EDOKALib.DataAccess.Parameter.GetParameter(ds, benutzerNr, parameterName)
            LoadData(ds)

        Catch ex As Exception
            TraceHelper.Msg("EDOKALib.BF.Parameter.ConstructorHelper", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Properties"


    Public Property ParameterId() As Integer
        Get
            Return _parameterId
        End Get
        Set(ByVal Value As Integer)
            _parameterId = Value
        End Set
    End Property

    Public Property BenutzerNr() As Integer
        Get
            Return _benutzerNr
        End Get
        Set(ByVal Value As Integer)
            _benutzerNr = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property Wert() As String
        Get
            Return _wert
        End Get
        Set(ByVal Value As String)
            _wert = Value
        End Set
    End Property

    Public Property Typ() As Datentyp
        Get
            Return _datentyp
        End Get
        Set(ByVal Value As Datentyp)
            _datentyp = Value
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

    Public Property Aktiv() As Boolean
        Get
            Return _aktiv
        End Get
        Set(ByVal Value As Boolean)
            _aktiv = Value
        End Set
    End Property

    Public Property MutiererId() As Integer
        Get
            Return _mutiererId
        End Get
        Set(ByVal Value As Integer)
            _mutiererId = Value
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

#End Region

#Region "Functions"

    Private Sub LoadData(ByVal ds As DataSet)
        Try
            ' The guard judges only the data set as a whole. After it, each column of the first
            ' row is assigned directly without null handling, so a conversion error in any column
            ' ends in the Catch below, which logs it and rethrows it.
            If Not EDOKALib.Common.Tools.ValidateDS(ds) Then Exit Sub

            _parameterId = ds.Tables(0).Rows(0)("ParameterId")
            _benutzerNr = ds.Tables(0).Rows(0)("BenutzerNr")
            _name = ds.Tables(0).Rows(0)("Name")
            _wert = ds.Tables(0).Rows(0)("Wert")
            ' The stored number is taken as a Datentyp value, where 1 is Integer, 2 is String and
            ' 3 is Boolean.
            _datentyp = ds.Tables(0).Rows(0)("Datentyp")
            _beschreibung = ds.Tables(0).Rows(0)("Beschreibung")
            _aktiv = ds.Tables(0).Rows(0)("Aktiv")
            _mutiererId = ds.Tables(0).Rows(0)("MutiererId")
            _mutiertAm = ds.Tables(0).Rows(0)("MutiertAm")
        Catch ex As Exception
            TraceHelper.Msg("EDOKALib.BF.Parameter.LoadData", ex.Message & " " & ex.StackTrace, Diagnostics.TraceLevel.Error)
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Contants"
    ''' <summary>
    ''' The numbers that LoadData maps from the Datentyp column onto the Typ property.
    ''' </summary>
    Enum Datentyp
        [Integer] = 1
        [String] = 2
        [Boolean] = 3
    End Enum
#End Region

End Class
