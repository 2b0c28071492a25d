''' <summary>
''' Stored grid column settings in the table spalten.
''' </summary>
Public Class Spalten

    Public Shared Sub GetListe(ByVal tableName As String, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM spalten WHERE tabelle = @p0 ORDER BY reihenfolge", tableName)
    End Sub

End Class
