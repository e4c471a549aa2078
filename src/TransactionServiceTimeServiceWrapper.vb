' Implements ITransactionServiceTimeService and is registered with StructureMap through the
' Pluggable attribute. Three methods read speed-of-service rows, for one store or several, over a
' date range into a TransactionServiceTimeList, with the same policy-based exception handling as
' the shared services. GetValidSOSTransaction then filters such a list, keeping whole transactions
' whose rows form one of two three-event sets.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.Utilities
Imports StructureMap

<Pluggable("ITransactionServiceTimeService")> Public Class TransactionServiceTimeServiceWrapper
    Implements ITransactionServiceTimeService

    ''' <summary>
    ''' Returns a list built from every row the reader yields for the entity and date range, or
    ''' Nothing when the exception is swallowed.
    ''' </summary>
    Public Function GetSpeedOfService(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionServiceTimeList Implements ITransactionServiceTimeService.GetSpeedOfService
        Dim transactionServiceTimeList As TransactionServiceTimeList = Nothing
        Try
            Using dr As IDataReader = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_GetSpeedOfService_DALSAVEX_Reader(entityId, startDate, endDate)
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
    ''' Follows the same pattern as GetSpeedOfService with the drive-thru query, including Nothing
    ''' on a swallowed exception.
    ''' </summary>
    Public Function GetDriveThruSpeedOfService(ByVal entityId As Long, ByVal startDate As Date, ByVal endDate As Date) As TransactionServiceTimeList Implements ITransactionServiceTimeService.GetDriveThruSpeedOfService
        Dim transactionServiceTimeList As TransactionServiceTimeList = Nothing
        Try
            Using dr As IDataReader = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_GetDriveThruSpeedOfService_DALSAVEX_Reader(entityId, startDate, endDate)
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
    ''' The IDs are joined into one delimited string so a single query covers all stores. This
    ''' happens before the Try, so an exception from CreateDelimitedString bypasses the policy.
    ''' </summary>
    Public Function GetDriveThruSpeedOfServiceForMultiStores(ByVal entityIds As List(Of Long), ByVal startDate As Date, ByVal endDate As Date) As TransactionServiceTimeList Implements ITransactionServiceTimeService.GetDriveThruSpeedOfServiceForMultiStores
        Dim transactionServiceTimeList As TransactionServiceTimeList = Nothing
        Dim entityIdLst As String = Common.Collections.CollectionUtility.CreateDelimitedString(entityIds)
        Try
            Using dr As IDataReader = TransactionServiceTimeData.qryRENVATECTransactionServiceTime_GetDriveThruSOSForMultipleStores_DALSAVEX_Reader(entityIdLst, startDate, endDate)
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
    ''' Groups by TransactionSummaryID and keeps a group, with all its rows, when it has exactly
    ''' three rows whose event is ORDER1, QORDER1 or WINDOW1, or exactly three whose event is GREET,
    ''' QWINDOW1 or WINDOW2. Rows are counted, not distinct events, so duplicates count. For
    ''' example, ORDER1, QORDER1, WINDOW1 and TOTAL give counts 3 and 0, so all four rows are kept,
    ''' while GREET and WINDOW2 alone give 0 and 2 and are dropped. The list must not be Nothing.
    ''' </summary>
    Function GetValidSOSTransaction(list As TransactionServiceTimeList) As List(Of TransactionServiceTime) Implements ITransactionServiceTimeService.GetValidSOSTransaction
        Dim retList As New List(Of TransactionServiceTime)

        For Each groupItem In list.GroupBy(Function(x) x.TransactionSummaryID)
            ' A group is skipped only when neither count equals 3. Events outside both sets, such
            ' as TOTAL, count toward neither.
            If (groupItem.Where(Function(x) x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.ORDER1.ToString OrElse x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.QORDER1.ToString OrElse x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.WINDOW1.ToString).Count() <> 3 AndAlso groupItem.Where(Function(x) x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.GREET.ToString OrElse x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.QWINDOW1.ToString OrElse x.ServiceEvent = TransactionServiceTimeService.SOSServiceEvent.WINDOW2.ToString).Count() <> 3) Then
                Continue For
            End If

            ' GroupBy keeps groups in order of first appearance, so the result follows the input
            ' order of transactions.
            retList.AddRange(groupItem)

        Next
        Return retList
    End Function

End Class
