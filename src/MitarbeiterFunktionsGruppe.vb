' Forwards insert, delete, activation and list requests for employee-to-function-group links,
' unchanged, to the data-access class of the same name. Mitarbeiter.Save uses Insert for new
' active rows and SetAktiv for modified ones.
Imports EDOKALib.DataAccess
Public Class MitarbeiterFunktionsgruppe
  ''' <summary>
  ''' Delete and SetAktiv address one link by its own number, while Insert takes the employee number
  ''' and the function-group number.
  ''' </summary>
  Public Shared Function Delete(ByVal mitarbeiterFunktionsGruppeNr As Integer, ByVal mutiererMitarbeiterNr As Integer)
    Try
      DataAccess.MitarbeiterFunktionsgruppe.Delete(mitarbeiterFunktionsGruppeNr, mutiererMitarbeiterNr)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Shared Function Insert(ByVal mitarbeiterNr As Integer, ByVal funktionsGruppeNr As Integer, ByVal mutiererMitarbeiterNr As Integer)
    Try
      DataAccess.MitarbeiterFunktionsgruppe.Insert(mitarbeiterNr, funktionsGruppeNr, mutiererMitarbeiterNr)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Fills the caller's DataSet in place.
  ''' </summary>
  Public Shared Sub GetListeByMitarbeiterNr(ByVal mitarbeiterNr As Integer, ByRef ds As DataSet)
    Try
      DataAccess.MitarbeiterFunktionsgruppe.GetListeByMitarbeiterNr(mitarbeiterNr, ds)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Shared Sub SetAktiv(ByVal mitarbeiterFunktionsGruppeNr As Integer, ByVal isAktiv As Boolean, ByVal mutiererMitarbeiterNr As Integer)
    Try
      DataAccess.MitarbeiterFunktionsgruppe.SetAktiv(mitarbeiterFunktionsGruppeNr, isAktiv, mutiererMitarbeiterNr)
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

End Class
