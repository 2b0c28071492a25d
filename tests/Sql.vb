Imports Npgsql

' The tests share one database, so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts in the rows that no business class writes, through the connection string of App.config,
''' and reads the numbers out of the lists.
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

    Function Nummern(ByVal ds As DataSet, ByVal spalte As String) As List(Of Integer)
        Return ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r(spalte))).ToList()
    End Function

    ''' <summary>
    ''' Saves a new active employee without classification, teams or function groups.
    ''' </summary>
    Function NeuerMitarbeiter(ByVal nachname As String) As Mitarbeiter
        Dim ma As New Mitarbeiter
        ma.Vorname = "Test"
        ma.Nachname = nachname
        ma.IsAktiv = True
        ma.Save(1)
        Return ma
    End Function

    Function NeuesTeam(ByVal bezeichnung As String) As Integer
        Return CInt(Run("INSERT INTO team (bezeichnung, kostenstellenr, mandantnr, aktiv, mutierer) VALUES (@p0, 4400, 1, true, 0) RETURNING teamnr", bezeichnung))
    End Function

    Function NeueFunktionsgruppe(ByVal bezeichnung As String) As Integer
        Return CInt(Run("INSERT INTO funktionsgruppe (bezeichnung, aktiv) VALUES (@p0, true) RETURNING funktionsgruppenr", bezeichnung))
    End Function

    Function NeueKlassifizierung(ByVal bezeichnung As String, ByVal teamZwingend As Boolean, ByVal funktionZwingend As Boolean) As Integer
        Return CInt(Run("INSERT INTO klassifizierung (bezeichnung, aktiv, zwingendteam, zwingendfunktion) VALUES (@p0, true, @p1, @p2) RETURNING klassenid", _
            bezeichnung, teamZwingend, funktionZwingend))
    End Function

End Module
