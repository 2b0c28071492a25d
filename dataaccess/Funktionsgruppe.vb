''' <summary>
''' Function groups in the table funktionsgruppe.
''' </summary>
Public Class Funktionsgruppe

    Public Shared Sub GetListe(ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM funktionsgruppe ORDER BY funktionsgruppenr")
    End Sub

End Class
