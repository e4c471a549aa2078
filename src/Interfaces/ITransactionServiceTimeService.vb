Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Utilities

Namespace Interfaces
    ''' <summary>
    ''' Declares speed-of-service reads over a date range: general for one entity, and drive-thru
    ''' for one entity or a list of entities. It also declares a filter that takes a loaded list and
    ''' returns its valid transactions.
    ''' </summary>
    Public Interface ITransactionServiceTimeService
        Function GetSpeedOfService(entityId As Long, startDate As Date, endDate As Date) As TransactionServiceTimeList
        Function GetDriveThruSpeedOfService(entityId As Long, startDate As Date, endDate As Date) As TransactionServiceTimeList
        Function GetDriveThruSpeedOfServiceForMultiStores(entityIds As List(Of Long), startDate As Date, endDate As Date) As TransactionServiceTimeList
        Function GetValidSOSTransaction(list As TransactionServiceTimeList) As List(Of TransactionServiceTime)
    End Interface
End Namespace
