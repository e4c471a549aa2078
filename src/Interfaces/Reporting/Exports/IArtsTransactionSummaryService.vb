Imports Brinofen.Common
Imports Brinofen.BusinessObjects.Reporting.Exports

Namespace Interfaces.Reporting.Exports
    Public Interface IArtsTransactionSummaryService
        Function GetTransactionSummaryByEntityAndDates(entityId As Long, businessDay As Date) As ArtsTransactionSummaryList
        ''' <summary>
        ''' Takes minimum and maximum summary ids plus a reportGroup string.
        ''' </summary>
        Function GetControlInfoTransactionByTransactionRange(entityId As Long, reportGroup As String, minTransactionSummaryId As Long, maxTransactionSummaryId As Long) As ArtsTransactionSummaryList
        ''' <summary>
        ''' Takes an XSLTManagerId with the end date;
        ''' IXSLTManagerHighWatermarkService.UpdateHighWatermark takes the same entity and manager
        ''' ids.
        ''' </summary>
        Function GetTransactionSummaryByHighwatermark(entityId As Long, endDate As Date, XSLTManagerId As Long) As ArtsTransactionSummaryList
    End Interface
End Namespace
