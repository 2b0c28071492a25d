Imports Npgsql

' The tests share one database, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts in the rows that no business class writes, through the connection string of App.config.
''' </summary>
Module Sql

    ''' <summary>
    ''' Runs the statement with the values bound as @p0, @p1, ...; returns the first value of the
    ''' first row, such as a key given back by RETURNING.
    ''' </summary>
    Function Run(ByVal statement As String, ByVal ParamArray werte() As Object) As Object
        Using con As New NpgsqlConnection(EDOKALib.Common.Config.GetParameterValue("ConnectionString"))
            con.Open()
            Dim cmd As New NpgsqlCommand(statement, con)
            For i As Integer = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

End Module
