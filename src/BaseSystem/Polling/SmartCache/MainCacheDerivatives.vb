Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem
Imports Brinofen.BusinessObjects.Common
Imports Brinofen.BusinessObjects.Interfaces
Imports Brinofen.BusinessObjects.XsltExports

Namespace BaseSystem.Polling.SmartCache


    Public Class TranslationsByTitleCache
        Inherits MainCache(Of String, Brinofen.Common.ThreadSafeDictionary2(Of Integer, Long))

    End Class


    ''' <summary>
    ''' Tax-rate lookups keyed first by sales item ID, then by entity ID, then by service type.
    ''' </summary>
    Public Class EntitySalesItemCache
        Inherits MainCache(Of Long, EntitySalesItemInfo)
        ''' <summary>
        ''' Get Tax Rate for specified Sales Item from Cache based on Service Type Id
        ''' Returns Nothing (null) if missing from cache. Returns '0' if Sales Item does not exist.
        ''' </summary>
        Public Function GetTaxRate(ByVal entityId As Long, ByVal salesItemId As Long, ByVal serviceTypeId As Integer?) As Double?
            ' Local variables
            Dim returnValue As Double? = Nothing
            Dim taxRate As Double
            ' A missing service type is stored under index 0, so Nothing and an explicit 0 share
            ' one cached rate.
            Dim serviceTypeIndex As Integer = If(serviceTypeId.HasValue, serviceTypeId.Value, 0)
            Dim salesItemInfo As EntitySalesItemInfo = Nothing
            ' Nothing is returned when either key or the service type is absent. That means a
            ' cache miss, not a zero rate.
            Dim entityItems As MainDetailInfo(Of EntitySalesItemInfo) = Nothing

            ' Try to retrieve items for this Entity
            If EntityDetailInfoCache.TryGetValue(salesItemId, entityItems) AndAlso entityItems IsNot Nothing AndAlso entityItems.EntityDetailInfoItems.TryGetValue(entityId, salesItemInfo) Then

                ' If Sales Item does not exist, return zero
                If salesItemInfo Is Nothing Then Return 0

                ' Check if Tax Rate is cached
                If salesItemInfo.TotalTaxRate.TryGetValue(serviceTypeIndex, taxRate) Then

                    ' Return the cached value
                    returnValue = taxRate

                End If

            End If

            ' Finished
            Return returnValue

        End Function


        ''' <summary>
        ''' TryCache 'Tax Rate' on the Specified Sales Item, for the given Entity, based on Service Type Id
        ''' </summary>
        Public Sub TryCacheTaxRate(ByVal entityId As Long, ByVal salesItemId As Long, ByVal serviceTypeId As Integer?, ByVal taxRate As Double)
            ' Local variables
            Dim serviceTypeIndex As Integer = If(serviceTypeId.HasValue, serviceTypeId.Value, 0)
            ' Only adds a rate to a sales item entry that is already cached and not Nothing;
            ' otherwise the call does nothing. An existing rate for the same service type is
            ' replaced.
            Dim entityItems As MainDetailInfo(Of EntitySalesItemInfo) = Nothing
            Dim salesItemInfo As EntitySalesItemInfo = Nothing

            ' Check for available entries for this Entity
            If EntityDetailInfoCache.TryGetValue(salesItemId, entityItems) AndAlso entityItems IsNot Nothing AndAlso entityItems.EntityDetailInfoItems.TryGetValue(entityId, salesItemInfo) AndAlso salesItemInfo IsNot Nothing Then

                ' Upsert this entry in the Sales Item Detail Items collection
                salesItemInfo.TotalTaxRate(serviceTypeIndex) = taxRate

            End If

        End Sub

    End Class

End Namespace
