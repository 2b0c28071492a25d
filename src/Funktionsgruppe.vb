' Holds private fields for a Funktionsgruppe record, while the shared GetListe just forwards a
' caller's DataSet to DataAccess.Funktionsgruppe.GetListe.
Imports System.Windows.Forms
Imports System.Exception
Imports System.MarshalByRefObject
Imports System.Security.Principal
Imports QUAVARELLib.Errorhandling
Imports EDOKALib.common

Public Class Funktionsgruppe
    'Eigenschaften
    Private _funktionsGruppeNr As Int32
    Private _bezeichnung As String
    Private _beschreibung As String
    Private _zugehoerigkeit As String
    Private _mandantNr As Int32
    Private _isAktiv As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' ds is passed ByRef, so the data-access call can fill it or replace it, and the caller sees
    ''' the result.
    ''' </summary>
    Public Shared Sub GetListe(ByRef ds As DataSet)
        Try
            DataAccess.Funktionsgruppe.GetListe(ds)
        Catch ex As System.Exception
            Throw (ex)
        End Try
    End Sub

End Class
