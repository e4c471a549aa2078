Imports Brinofen.Data

''' <summary>Runs SQL text on the tests' database (through the SQL Server stand-in) to seed and read rows.</summary>
Public Module TestDatabase

    Public Function Sql(ByVal text As String) As Object
        Using connection = DataUtility.CreateSqlConnection()
            connection.Open()
            Return DataUtility.CreateCommand(text, connection, Nothing, 0, CommandType.Text).ExecuteScalar()
        End Using
    End Function

End Module
