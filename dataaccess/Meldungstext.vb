''' <summary>
''' Message texts in the table meldungstext.
''' </summary>
Public Class Meldungstext

    Public Shared Sub GetById(ByVal meldungsTextNr As Integer, ByRef ds As DataSet)
        Db.Fill(ds, "SELECT * FROM meldungstext WHERE meldungstextnr = @p0", meldungsTextNr)
    End Sub

End Class
