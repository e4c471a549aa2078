' Service-layer access to per-transaction service-time events, each carrying driver, clerk,
' device, event name and a numeric value, with inserts, updates, deletes and lookups forwarded to
' TransactionServiceTimeData. Every call goes through the "Service Policy" exception handler,
' which rethrows only when it returns True. Otherwise the methods fall back to 0, False, Nothing
' or whatever was read so far. Inserts take the new ID from the first column of the first returned
' row, and readers are turned into TransactionServiceTime objects or lists. The nested
' SOSServiceEvent enum names the event strings that the wrapper class matches when it filters
' transactions.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Utilities

Public Class TransactionServiceTimeService
    ''' <summary>
    ''' Returns the new ID from column 0 of the first result row, converted by
    ''' MxDataUtility.LongValue, or 0 when no row comes back. The default for value equals
    ''' Double.MinValue and is forwarded unchanged when the caller omits it.
    ''' </summary>
    Public Shared Function Insert(ByVal entityID As Integer, ByVal driverID As Integer, ByVal driverName As String, ByVal serviceTime As DateTime, ByVal serviceEvent As String, ByVal transactionSummaryID As Long, ByVal clerkID As Integer?, ByVal clerkName As String, ByVal deviceID As Byte?, Optional ByVal value As Double = -1.7976931348623157E+308, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_Insert(entityID, driverID, driverName, serviceTime, serviceEvent, value, transactionSummaryID, clerkID, clerkName, deviceID, "table0", Nothing, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Dim dr As DataRow = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            Return 0
        Else
            Return MxDataUtility.LongValue(dr.Item(0))
        End If
    End Function
    ''' <summary>
    ''' Inserts from an object and writes the returned ID into its TransactionServiceTimeID only
    ''' when that ID is above zero. If no row comes back, or the ID is zero or less, the method
    ''' returns False and leaves the object's ID untouched.
    ''' </summary>
    Public Shared Function Insert(ByVal transactionServiceTime As TransactionServiceTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim ds As DataSet = Nothing
        Try
            With transactionServiceTime
                ds = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_Insert(.EntityID, .DriverID, .DriverName, .ServiceTime, .ServiceEvent, .Value, .TransactionSummaryID, .ClerkID, .ClerkName, .DeviceID, "table0", Nothing, transaction)
            End With
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Dim dr As DataRow = ServicesUtility.GetFirstRow(ds)
        Dim id As Long
        If dr Is Nothing Then
            Return False
        Else
            id = MxDataUtility.LongValue(dr.Item(0))
            If id <= 0 Then Return False
            transactionServiceTime.TransactionServiceTimeID = id
            Return True
        End If
    End Function
    ''' <summary>
    ''' Only TransactionServiceTimeID and Value are sent, so this can change nothing but the value
    ''' of an existing row. A result of 0 or less, including the -1 left after a swallowed
    ''' exception, reports False.
    ''' </summary>
    Public Shared Function Update(ByVal transactionServiceTime As TransactionServiceTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim ret As Integer = -1
        Try
            With transactionServiceTime
                ret = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_Update(.TransactionServiceTimeID, .Value, transaction)
            End With
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        If ret <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' As with Update, only a result above 0 counts as success.
    ''' </summary>
    Public Shared Function Delete(ByVal transactionServiceTimeID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim ret As Integer = -1
        Try
            ret = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_Delete(transactionServiceTimeID, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        If ret <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' The Using block disposes the reader even if building the list fails. The method returns
    ''' Nothing when the exception is swallowed.
    ''' </summary>
    Public Shared Function GetByTransactionID(ByVal transactionSummaryID As Long) As TransactionServiceTimeList
        Dim transactionServiceTimeList As TransactionServiceTimeList = Nothing
        Try
            Using dr As IDataReader = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_GetByTransactionID_Reader(transactionSummaryID)
                transactionServiceTimeList = New TransactionServiceTimeList(dr)
            End Using
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return transactionServiceTimeList
    End Function
    ''' <summary>
    ''' Groups the entity's POS service-time rows for the business day by transaction summary ID,
    ''' read as Int64 from column 0. A key's list is created at that key's first row, so each list
    ''' keeps reader order. For example, rows with IDs 5, 5 and 9 give key 5 with two entries and
    ''' key 9 with one. No rows gives an empty dictionary, and a swallowed exception returns
    ''' whatever was read before the failure.
    ''' </summary>
    Public Shared Function GetPosTransactionServiceTimes(ByVal entityID As Long, ByVal businessDay As Date) As Dictionary(Of Long, TransactionServiceTimeList)
        Dim ret As New Dictionary(Of Long, TransactionServiceTimeList)

        Try
            Using dr As IDataReader = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_GetPosTransactionServiceTimesByEntityBusinessDate_Reader(entityID, businessDay)
                While dr.Read
                    Dim transactionSummaryId As Long = dr.GetInt64(0)
                    If Not ret.ContainsKey(transactionSummaryId) Then
                        ret.Add(transactionSummaryId, New TransactionServiceTimeList)
                    End If
                    ret(transactionSummaryId).Add(New TransactionServiceTime(dr))
                End While
            End Using
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Callers compare event strings with ToString, which yields the member name such as "QORDER1",
    ''' not the EnumDescription text.
    ''' </summary>
    Public Enum SOSServiceEvent
        <EnumDescription("Order Time")> ORDER1 = 1
        <EnumDescription("Greet Time")> GREET = 2
        <EnumDescription("Window1 Queue Time")> QORDER1 = 3
        <EnumDescription("Window1 Time")> WINDOW1 = 4
        <EnumDescription("Window2 Queue Time")> QWINDOW1 = 5
        <EnumDescription("Window2 Time")> WINDOW2 = 6
        <EnumDescription("Total")> TOTAL = 7
    End Enum
End Class
