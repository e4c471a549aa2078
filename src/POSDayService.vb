' Wraps the POS day queries for one entity: lookups that return a single row, a dataset or an open
' date, inserts that return the new key, and updates that return the data layer's integer result.
' Each method calls one Data.POSDayData query, passes any exception to the "Service Policy"
' exception policy, and rethrows only when the policy asks for it. When the policy absorbs the
' exception, the dataset stays Nothing (or the integer result stays -1), so the method falls
' through to the same handling as an empty result. Methods that take an optional SqlTransaction
' run inside the caller's transaction, and the date-based lookups always pass Nothing.
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class POSDayService

    ''' <summary>
    ''' Returns the first row of the entity's current day as picked by the query, using GetFirstRow
    ''' for the empty-result case.
    ''' </summary>
    Public Shared Function GetCurrentDayByEntity(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_GetCurrentDay(entityID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack intact, and otherwise
            ' execution continues with ds still Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ServicesUtility.GetFirstRow(ds)
    End Function

    Public Shared Function GetByCurrentDay(ByVal entityID As Long, ByVal currentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_GetByCurrentDay(entityID, currentDay, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ServicesUtility.GetFirstRow(ds)
    End Function

    ''' <summary>
    ''' Get the open date for the current day if it exists.
    ''' Returns DateTime.MinValue otherwise
    ''' </summary>
    Public Shared Function GetOpenDateFromCurrentDay(ByVal entityID As Long, ByVal currentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DateTime
        ' Goes through GetByCurrentDay so the same transaction applies, and TryGetValueFromRow
        ' gets DateTime.MinValue as its fallback, so a missing row and an unreadable OpenDate both
        ' end up as MinValue.
        Dim row As DataRow = GetByCurrentDay(entityID, currentDay, transaction)
        Dim result As DateTime = DateTime.MinValue
        If row IsNot Nothing Then
            result = MxDataUtility.TryGetValueFromRow(row, "OpenDate", DateTime.MinValue)
        End If
        Return result

    End Function

    ''' <summary>
    ''' Unlike the row lookups, this one returns the whole dataset, with its table named "tbPOSDay",
    ''' so callers can see every day that contains the date. An invalid or absent dataset becomes
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetByContainedDate(ByVal entityID As Long, ByVal currentDate As DateTime) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_GetByContainedDate(entityID, currentDate, "tbPOSDay", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetByDateAndEntity(ByVal entityID As Long, ByVal [date] As DateTime) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_GetByDateAndEntity(entityID, [date], "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Only the first row is returned even if several days match the date.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetByOpenDate(ByVal entityID As Long, ByVal openDate As DateTime) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_GetByOpenDate(entityID, openDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function InsertBusinessDay(ByVal posType As String, ByVal entityID As Long, ByVal openDate As DateTime, ByVal closeDate As DateTime, ByVal businessDay As DateTime, ByVal currentDay As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Try
            ds = Data.POSDayData.qryMMSPOSDay_InsertBusinessDay(posType, entityID, openDate, closeDate, businessDay, currentDay, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' The insert query is expected to return the new key in "KeyColumn". A missing row gives
        ' -1, and LongValue also falls back to -1, so -1 is the only failure signal callers can
        ' check.
        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)
        If row Is Nothing Then
            Return -1
        Else
            Return MxDataUtility.LongValue(row.Item("KeyColumn"), -1)
        End If
    End Function

    Public Shared Function Insert(ByVal posType As String, ByVal entityID As Long, ByVal openDate As DateTime, ByVal closeDate As DateTime, ByVal currentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Try
            ' CInt narrows currentDay to Integer inside the Try. A value such as 3000000000, which
            ' is above 2147483647, raises an OverflowException before the query runs, and that
            ' exception goes through the exception policy like a query failure.
            ds = Data.POSDayData.qryMMSPOSDay_Insert(posType, entityID, openDate, closeDate, CInt(currentDay), "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)
        If row Is Nothing Then
            Return -1
        Else
            Return MxDataUtility.LongValue(row.Item("KeyColumn"), -1)
        End If
    End Function

    Public Shared Function CloseBusinessDay(ByVal posType As String, ByVal entityID As Long, ByVal businessDay As DateTime, ByVal currentDay As Long, ByVal closeDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' The result stays -1 when the policy absorbs an exception, so -1 can mean either a
            ' failed call or the data layer's own -1.
            result = Data.POSDayData.qryMMSPOSDay_CloseBusinessDay(posType, entityID, businessDay, currentDay, closeDate, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function UpdateCloseDate(ByVal posType As String, ByVal entityID As Long, ByVal currentDay As Long, ByVal closeDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            ' As with CloseBusinessDay, -1 remains the result whenever the exception policy
            ' absorbs a failure.
            result = Data.POSDayData.qryMMSPosDay_UpdateCloseDate(posType, entityID, currentDay, closeDate, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

End Class
