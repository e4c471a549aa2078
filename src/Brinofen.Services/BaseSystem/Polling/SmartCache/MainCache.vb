Imports System.Collections.Concurrent

Namespace BaseSystem.Polling.SmartCache

    ''' <summary>
    ''' A polling cache: per main key (a sales item, a poll code), the detail cached for each
    ''' store. A store's entry may hold Nothing, a cached "not found".
    ''' </summary>
    Public Class MainCache(Of TKey, TDetail)

        Public ReadOnly Property EntityDetailInfoCache As New ConcurrentDictionary(Of TKey, MainDetailInfo(Of TDetail))

        ''' <summary>
        ''' True when the store's entry for the key is cached (detail then holds it, possibly
        ''' Nothing). On a miss, addOnDemand tells the caller to add what it loads.
        ''' </summary>
        Public Function TryGetDetailItemFromCache(Of TInfo As MainDetailInfo(Of TDetail))(ByVal key As TKey, ByVal entityId As Long, ByRef addOnDemand As Boolean, ByRef detail As TDetail) As Boolean
            Dim info As MainDetailInfo(Of TDetail) = Nothing
            If EntityDetailInfoCache.TryGetValue(key, info) AndAlso info.EntityDetailInfoItems.TryGetValue(entityId, detail) Then
                addOnDemand = False
                Return True
            End If
            detail = Nothing
            addOnDemand = True
            Return False
        End Function

        Public Sub TryAddDetailInfoToCache(ByVal key As TKey, ByVal entityId As Long, ByVal detail As TDetail)
            EntityDetailInfoCache.GetOrAdd(key, Function(k) New MainDetailInfo(Of TDetail)).EntityDetailInfoItems(entityId) = detail
        End Sub

        ''' <summary>Drops every store's entry for the key.</summary>
        Public Sub ClearMainCacheEntry(ByVal key As TKey)
            Dim removed As MainDetailInfo(Of TDetail) = Nothing
            EntityDetailInfoCache.TryRemove(key, removed)
        End Sub

    End Class

    ''' <summary>The details of one main key, by store.</summary>
    Public Class MainDetailInfo(Of TDetail)
        Public ReadOnly Property EntityDetailInfoItems As New ConcurrentDictionary(Of Long, TDetail)
    End Class

    ''' <summary>A store's price and GST of a sales item, with its total tax rate by service type.</summary>
    Public Class EntitySalesItemInfo
        Public Sub New(ByVal gst As Decimal, ByVal salesUnitPrice As Decimal)
            Me.GST = gst
            Me.SalesUnitPrice = salesUnitPrice
        End Sub

        Public ReadOnly Property GST As Decimal
        Public ReadOnly Property SalesUnitPrice As Decimal
        Public ReadOnly Property TotalTaxRate As New ConcurrentDictionary(Of Integer, Double)
    End Class

End Namespace
