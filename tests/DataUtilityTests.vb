Imports System.Data.SqlClient
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>
''' Tests of DataUtility's command, reader, transaction and error paths against a table and two
''' procedures created once for the class.
''' </summary>
Public Class DataUtilityTests

    ' MariaDB syntax: the stand-in runs a batch as it comes.
    Shared Sub New()
        ' The shared constructor runs once before the first test. CREATE OR REPLACE rebuilds both
        ' tables, so the log starts empty. Row one's 5000000000 exceeds Int32 and needs BIGINT;
        ' row two is null after BigValue.
        Using connection As SqlConnection = DataUtility.CreateSqlConnection()
            connection.Open()
            ' CommandType.Text sends the batch as SQL. The Log procedure inserts the name, counts
            ' rows with that name into its OUT parameter and returns both as a result set.
            DataUtility.CreateCommand("
CREATE OR REPLACE TABLE dataUtilityTest (BigValue BIGINT, IntValue INT, Amount DECIMAL(10,2), Flag BOOLEAN, Stamp DATETIME, Name VARCHAR(50));
INSERT INTO dataUtilityTest VALUES (5000000000, 7, 12.50, TRUE, '2026-12-15 10:30:00', 'first'), (2, NULL, NULL, NULL, NULL, NULL);
CREATE OR REPLACE PROCEDURE dataUtilityTest_Select(IN fromValue BIGINT) SELECT * FROM dataUtilityTest WHERE BigValue >= fromValue ORDER BY BigValue DESC;
CREATE OR REPLACE TABLE dataUtilityTestLog (Name VARCHAR(50));
CREATE OR REPLACE PROCEDURE dataUtilityTest_Log(IN entryName VARCHAR(50), OUT logged INT)
BEGIN
  INSERT INTO dataUtilityTestLog VALUES (entryName);
  SELECT COUNT(*) INTO logged FROM dataUtilityTestLog WHERE Name = entryName;
  SELECT entryName AS EntryName, logged AS Logged;
END", connection, Nothing, 0, CommandType.Text).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the Log procedure, inside the transaction when one is given, and returns the OUT value
    ''' read after the call: the number of rows with that name, this insert included.
    ''' </summary>
    Private Shared Function Logged(ByVal name As String, Optional ByVal transaction As SqlTransaction = Nothing) As Object
        Dim output As New SqlParameter("@logged", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
        DataUtility.ExecuteNonQuery("dataUtilityTest_Log", {New SqlParameter("@entryName", name), output}, Nothing, transaction)
        Return output.Value
    End Function

    <Fact>
    Public Sub ProcedureTakesInputsAndReturnsOutputsAndDataSet()
        Dim output As New SqlParameter("@Logged", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
        ' The dbo prefix and parameter names cased unlike the procedure's still bind, and the
        ' first result set arrives as "table0".
        Dim ds As DataSet = DataUtility.ExecuteDataSet("dbo.dataUtilityTest_Log", {New SqlParameter("@EntryName", "dataset"), output})
        Assert.Equal("dataset", ds.Tables("table0").Rows(0)("EntryName"))
        ' The value is 1 because "dataset" is logged nowhere else since the table was recreated.
        Assert.Equal(1, output.Value)
    End Sub

    <Fact>
    Public Sub ReaderReadsTypedColumnsAndNulls()
        ' fromValue 2 returns both rows, largest BigValue first.
        Using reader = DirectCast(DataUtility.ExecuteReader("dataUtilityTest_Select", {New SqlParameter("@fromValue", 2L)}), SqlDataReader)
            Assert.True(reader.Read())
            Assert.Equal(5000000000L, reader.GetInt64(0))
            Assert.Equal(7, reader.GetInt32(1))
            Assert.Equal(12.5D, reader.GetDecimal(2))
            Assert.True(reader.GetBoolean(3))
            Assert.Equal(New DateTime(2026, 12, 15, 10, 30, 0), reader.GetDateTime(4))
            Assert.Equal("first", reader.GetString(5))
            ' The name lookup ignores case and converts the INT 7 to Long.
            Assert.Equal(7L, MxDataUtility.TryGetValueFromReader(Of Long)(reader, "intvalue"))
            Assert.True(reader.Read())
            Assert.True(Enumerable.Range(1, 5).All(Function(i) reader.IsDBNull(i)))
            ' For a null column the supplied default of -1 comes back.
            Assert.Equal(-1D, MxDataUtility.TryGetValueFromReader(reader, "Amount", -1D))
            Assert.False(reader.Read())
        End Using
    End Sub

    <Fact>
    Public Sub CommitKeepsAndRollbackDropsTheWrites()
        Dim transaction As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
        ' The connection is taken before committing because CommitTransaction closes it.
        Dim connection As SqlConnection = transaction.Connection
        Logged("kept", transaction)
        DataUtility.CommitTransaction(transaction)
        Assert.Equal(ConnectionState.Closed, connection.State)
        transaction = DataUtility.BeginTransaction()
        Logged("dropped", transaction)
        DataUtility.RollbackTransaction(transaction)
        ' "kept" was committed once and this call logs it again, giving 2. The rolled-back
        ' "dropped" left no row, so this call's row is the only one.
        Assert.Equal(2, Logged("kept"))
        Assert.Equal(1, Logged("dropped"))
    End Sub

    <Fact>
    Public Sub DatabaseErrorArrivesAsSqlException()
        Dim ex = Assert.Throws(Of SqlException)(Sub() DataUtility.ExecuteNonQuery("dataUtilityTest_Missing", Nothing))
        ' The server's error number for the missing procedure reaches the caller unchanged in
        ' Number.
        Assert.Equal(1305, ex.Number)
    End Sub

    ' XSLTService.GetXSLTExportData's own calls (XSLTService.vb waits for other parts to build).
    <Fact>
    Public Sub ExportDataPathFillsTheResultsTable()
        Dim res As New DataSet()
        Dim conn As SqlConnection = DataUtility.CreateSqlConnection()
        conn.Open()
        Dim cmd As SqlCommand = DataUtility.CreateCommand("dataUtilityTest_Select", conn, Nothing, 0, CommandType.StoredProcedure)
        ' fromValue 3 leaves only the 5000000000 row, so tbResults gets one row.
        cmd.Parameters.AddRange({New SqlParameter("@fromValue", 3L)})
        DataUtility.FillDataset(res, cmd, "tbResults")
        DataUtility.CloseConnection(conn)
        Assert.Equal(1, res.Tables("tbResults").Rows.Count)
        Assert.Equal(ConnectionState.Closed, conn.State)
    End Sub

End Class
