Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Reporting.Exports

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Exports

    Public Interface IArtsTransactionSummaryRepository
        ''' <summary>
        ''' Bounds the lookup by a range of summary ids for one entity and report group string.
        ''' </summary>
        Function GetControlInfoTransactionByTransactionRange(ByVal entityId As Long, ByVal reportGroup As String, ByVal minTransactionSummaryId As Long, ByVal maxTransactionSummaryId As Long) As ArtsTransactionSummaryList
        Function GetTransactionSummaryByEntityAndDates(ByVal entityId As Long, ByVal businessDay As Date) As ArtsTransactionSummaryList
        ''' <summary>
        ''' Takes only an end date and an xsltManagerId along with the entity; no start date is
        ''' passed in.
        ''' </summary>
        Function GetTransactionSummaryByHighwatermark(ByVal entityId As Long, ByVal endDate As Date, ByVal xsltManagerId As Long) As ArtsTransactionSummaryList
    End Interface

End Namespace
