Imports System.Configuration
Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Opens connections from the host's config file and runs the stored procedures that the data
    ''' classes name, on the caller's transaction where one is given.
    ''' </summary>
    Public Class DataUtility

        ''' <summary>
        ''' The name looked up among the host's config file connection strings.
        ''' </summary>
        Public Const ConnectionStringName As String = "Brinofen"

        Public Shared Function CreateSqlConnection() As SqlConnection
            ' When no connection string of that name exists, ConnectionStrings returns Nothing,
            ' and reading its ConnectionString throws a NullReferenceException.
            Return New SqlConnection(ConfigurationManager.ConnectionStrings(ConnectionStringName).ConnectionString)
        End Function

        Public Shared Function CreateCommand(ByVal commandText As String, ByVal connection As SqlConnection, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal commandType As CommandType = CommandType.StoredProcedure) As SqlCommand
            ' The transaction, when given, must belong to this same connection, or executing the
            ' command fails.
            Dim command As New SqlCommand(commandText, connection, transaction)
            command.CommandType = commandType
            ' A timeout of 0 or less leaves SqlCommand's default timeout in place.
            If timeout > 0 Then command.CommandTimeout = timeout
            Return command
        End Function

        ''' <summary>Opens a connection of its own and begins a transaction on it; Commit/RollbackTransaction close it.</summary>
        Public Shared Function BeginTransaction(Optional ByVal transactionName As String = "", Optional ByVal isolationLevel As IsolationLevel = IsolationLevel.ReadCommitted) As SqlTransaction
            ' The connection is owned by the transaction. It stays open until CommitTransaction or
            ' RollbackTransaction closes it.
            Dim connection As SqlConnection = CreateSqlConnection()
            Try
                connection.Open()
                Return connection.BeginTransaction(isolationLevel, transactionName)
            Catch
                ' If opening the connection or beginning the transaction fails, the connection is
                ' disposed before the error is rethrown, so it is not leaked.
                connection.Dispose()
                Throw
            End Try
        End Function

        Public Shared Sub CommitTransaction(ByVal transaction As SqlTransaction)
            ' The connection is read before committing, because a SqlTransaction's Connection
            ' becomes Nothing once it has committed or rolled back.
            Dim connection As SqlConnection = transaction.Connection
            Try
                transaction.Commit()
            Finally
                ' The connection is closed even when Commit throws.
                CloseConnection(connection)
            End Try
        End Sub

        ''' <summary>Rolls back and closes; does nothing for a transaction that never began or has already ended.</summary>
        Public Shared Sub RollbackTransaction(ByVal transaction As SqlTransaction)
            ' A transaction that has already committed or rolled back reports Connection as
            ' Nothing, so a second call, or a call after a failed commit, does nothing.
            If transaction Is Nothing OrElse transaction.Connection Is Nothing Then Return
            Dim connection As SqlConnection = transaction.Connection
            Try
                transaction.Rollback()
            Finally
                CloseConnection(connection)
            End Try
        End Sub

        Public Shared Sub CloseConnection(ByVal connection As SqlConnection)
            ' A connection of Nothing is ignored. Close returns the connection to the pool.
            If connection IsNot Nothing Then connection.Close()
        End Sub

        ''' <summary>Runs a procedure and returns its result sets, the first named tableName.</summary>
        Public Shared Function ExecuteDataSet(ByVal procedureName As String, ByVal parameters As SqlParameter(), Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0) As DataSet
            Dim result As New DataSet()
            ' The table name falls back to "table0" when it is Nothing or empty.
            Run(procedureName, parameters, connection, transaction, timeout,
                Sub(command) FillDataset(result, command, If(String.IsNullOrEmpty(tableName), "table0", tableName)))
            Return result
        End Function

        ''' <summary>Runs a procedure and returns a reader; closing the reader closes a connection opened here.</summary>
        Public Shared Function ExecuteReader(ByVal procedureName As String, ByVal parameters As SqlParameter(), Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0) As IDataReader
            ' The connection is owned here only when the caller gave neither a connection nor a
            ' transaction.
            Dim ownConnection As Boolean = connection Is Nothing AndAlso transaction Is Nothing
            ' When a transaction is given, its connection replaces any connection argument.
            If transaction IsNot Nothing Then connection = transaction.Connection
            If ownConnection Then connection = CreateSqlConnection()
            Try
                If connection.State <> ConnectionState.Open Then connection.Open()
                Dim command As SqlCommand = CreateCommand(procedureName, connection, transaction, timeout)
                AddParameters(command, parameters)
                ' With an owned connection, CommandBehavior.CloseConnection ties the connection's
                ' life to the reader. The connection is not disposed here, because the reader
                ' still needs it.
                Return command.ExecuteReader(If(ownConnection, CommandBehavior.CloseConnection, CommandBehavior.Default))
            Catch
                ' On failure, an owned connection is disposed, since no reader exists to close it.
                If ownConnection Then connection.Dispose()
                Throw
            End Try
        End Function

        ''' <summary>Runs a procedure and returns the first column of its first row, Nothing for none.</summary>
        Public Shared Function ExecuteScalar(ByVal procedureName As String, ByVal parameters As SqlParameter(), Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0) As Object
            Dim result As Object = Nothing
            ' ExecuteScalar yields Nothing when there is no row, so both the empty case and the
            ' NULL case below return Nothing.
            Run(procedureName, parameters, connection, transaction, timeout, Sub(command) result = command.ExecuteScalar())
            If result Is DBNull.Value Then Return Nothing
            Return result
        End Function

        ''' <summary>Runs a procedure (or, with CommandType.Text, the text given) and returns the rows it changed.</summary>
        Public Shared Function ExecuteNonQuery(ByVal procedureName As String, ByVal parameters As SqlParameter(), Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal commandType As CommandType = CommandType.StoredProcedure) As Integer
            Dim result As Integer
            ' commandType lets the caller run text as well as a stored procedure. Every other path
            ' uses StoredProcedure.
            Run(procedureName, parameters, connection, transaction, timeout, Sub(command) result = command.ExecuteNonQuery(), commandType)
            Return result
        End Function

        Public Shared Sub FillDataset(ByVal dataSet As DataSet, ByVal command As SqlCommand, ByVal tableName As String)
            Using adapter As New SqlDataAdapter(command)
                ' The connection is already open, so Fill leaves it open and Run's Finally block
                ' decides whether it is closed.
                adapter.Fill(dataSet, tableName)
            End Using
        End Sub

        Private Shared Sub Run(ByVal procedureName As String, ByVal parameters As SqlParameter(), ByVal connection As SqlConnection, ByVal transaction As SqlTransaction, ByVal timeout As Integer, ByVal action As Action(Of SqlCommand), Optional ByVal commandType As CommandType = CommandType.StoredProcedure)
            ' Uses the same ownership rule as ExecuteReader. A connection the caller passes in is
            ' opened if needed and is left open.
            Dim ownConnection As Boolean = connection Is Nothing AndAlso transaction Is Nothing
            If transaction IsNot Nothing Then connection = transaction.Connection
            If ownConnection Then connection = CreateSqlConnection()
            Try
                If connection.State <> ConnectionState.Open Then connection.Open()
                Using command As SqlCommand = CreateCommand(procedureName, connection, transaction, timeout, commandType)
                    AddParameters(command, parameters)
                    ' The action runs while the command and the connection are both open. Anything
                    ' it must keep, such as a result, has to be copied out before they are
                    ' disposed.
                    action(command)
                End Using
            Finally
                ' Only a connection opened here is disposed. A transaction's connection stays open
                ' for the caller.
                If ownConnection Then connection.Dispose()
            End Try
        End Sub

        Private Shared Sub AddParameters(ByVal command As SqlCommand, ByVal parameters As SqlParameter())
            ' A Nothing parameter array is allowed and adds nothing.
            If parameters Is Nothing Then Return
            For Each parameter As SqlParameter In parameters
                ' Only input parameters are changed. Output and return-value parameters keep the
                ' values the caller set.
                If parameter.Value Is Nothing AndAlso parameter.Direction = ParameterDirection.Input Then parameter.Value = DBNull.Value
                ' Date.MinValue (a date not set) is below SQL Server's datetime range: it is stored as NULL, which reads back as Date.MinValue.
                If parameter.Direction = ParameterDirection.Input AndAlso TypeOf parameter.Value Is Date AndAlso CDate(parameter.Value) = Date.MinValue Then parameter.Value = DBNull.Value
                ' Long.MinValue and Double.MinValue (a number not set) go as NULL the same way.
                If parameter.Direction = ParameterDirection.Input AndAlso ((TypeOf parameter.Value Is Long AndAlso CLng(parameter.Value) = Long.MinValue) OrElse (TypeOf parameter.Value Is Double AndAlso CDbl(parameter.Value) = Double.MinValue)) Then parameter.Value = DBNull.Value
                ' The caller's own SqlParameter object is added, and its Value may have been
                ' changed above. A SqlParameter can belong to only one command's collection at a
                ' time, so reusing one object in a second call throws, which is why DataSetUpdate
                ' builds new key parameters for each row.
                command.Parameters.Add(parameter)
            Next
        End Sub

    End Class

End Namespace
