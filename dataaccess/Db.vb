Imports Npgsql

''' <summary>
''' Runs the data layer's SQL on PostgreSQL, over the connection string of the setting
''' ConnectionString. The values are bound in order as @p0, @p1, ...; Nothing is written as NULL.
''' </summary>
Friend Module Db

    Private Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal werte() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, con)
        For i As Integer = 0 To werte.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(werte(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Private Function Open() As NpgsqlConnection
        Dim con As New NpgsqlConnection(Config.GetParameterValue("ConnectionString"))
        con.Open()
        Return con
    End Function

    Public Sub Fill(ByVal ds As DataSet, ByVal sql As String, ByVal ParamArray werte() As Object)
        Using con As NpgsqlConnection = Open()
            Dim da As New NpgsqlDataAdapter(Command(con, sql, werte))
            da.Fill(ds)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the number of rows written.
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal ParamArray werte() As Object) As Integer
        Using con As NpgsqlConnection = Open()
            Return Command(con, sql, werte).ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray werte() As Object) As Object
        Using con As NpgsqlConnection = Open()
            Return Command(con, sql, werte).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Inserts one row with the given columns and values and returns its new key.
    ''' </summary>
    Public Function Insert(ByVal tabelle As String, ByVal schluessel As String, ByVal spalten() As String, ByVal ParamArray werte() As Object) As Integer
        Dim platzhalter = Enumerable.Range(0, spalten.Length).Select(Function(i) "@p" & i)
        Return CInt(Scalar("INSERT INTO " & tabelle & " (" & String.Join(", ", spalten) & ") VALUES (" & _
            String.Join(", ", platzhalter) & ") RETURNING " & schluessel, werte))
    End Function

    ''' <summary>
    ''' Writes the given columns of the row whose key is nr; returns the number of rows written.
    ''' </summary>
    Public Function Update(ByVal tabelle As String, ByVal schluessel As String, ByVal nr As Integer, ByVal spalten() As String, ByVal ParamArray werte() As Object) As Integer
        Dim zuweisungen = Enumerable.Range(0, spalten.Length).Select(Function(i) spalten(i) & " = @p" & i)
        Return Execute("UPDATE " & tabelle & " SET " & String.Join(", ", zuweisungen) & " WHERE " & schluessel & _
            " = @p" & spalten.Length, werte.Concat(New Object() {nr}).ToArray())
    End Function

End Module
