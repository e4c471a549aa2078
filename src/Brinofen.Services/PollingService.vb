Imports Brinofen.Data

''' <summary>Repairs of polled sales data.</summary>
Public Class PollingService

    ''' <summary>
    ''' Points up to batchSize polled sales lines whose poll item had no sales item at polling time
    ''' at the sales item now mapped; returns how many were fixed (0 when none are left).
    ''' </summary>
    Public Shared Function FixUndefinedSalesItems(ByVal pollItemId As Long, ByVal salesItemId As Long, ByVal batchSize As Integer) As Integer
        Return PollingData.qryMMSTransactionSalesItem_FixUndefinedSalesItems(pollItemId, salesItemId, batchSize)
    End Function

End Class

''' <summary>This server's caches of poll code translations.</summary>
Public Class PolledDataTranslationService

    Public Shared Sub ClearTranslationsByCodeCacheSpecific(ByVal pollCodeId As Long)
        Dim cache = ServiceCache.GetTranslationsByCode("")
        If cache IsNot Nothing Then cache.ClearMainCacheEntry(pollCodeId)
    End Sub

    Public Shared Sub ClearTranslationsByTitleCacheSpecific(ByVal pollCode As String)
        Dim cache = ServiceCache.GetTranslationsByTitle("")
        If cache IsNot Nothing Then cache.ClearMainCacheEntry(pollCode)
    End Sub

End Class
