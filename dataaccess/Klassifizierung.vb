''' <summary>
''' Classifications in the table klassifizierung.
''' </summary>
Public Class Klassifizierung

    Public Shared Sub GetById(ByVal klassifizierungNr As Integer, ByRef ds As DataSet)
        ' The number is matched against the column klassenid; an unknown number leaves a table
        ' with zero rows in ds.
        Db.Fill(ds, "SELECT * FROM klassifizierung WHERE klassenid = @p0", klassifizierungNr)
    End Sub

    Public Shared Sub GetListe(ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM klassifizierung ORDER BY klassenid")
    End Sub

End Class
