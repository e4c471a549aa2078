' Caches topping lists per break set and topping counts per sales item in shared dictionaries held
' by ServiceCache. Each dictionary is created on first use with a one-hour absolute UTC expiry. On
' a miss, lists come from the item topping service and counts come from a caller-supplied
' function, and each result is stored under its key. The topping service can be given to the
' constructor. If Nothing is given, it is resolved from the IoC container on first use.
' MultiItemService has no members.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Interfaces
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces

Namespace Inventory.InventoryItems


    Public Class ItemToppingCacheService
        Implements Interfaces.Inventory.InventoryItems.IItemToppingCacheService
#Region "Fields"

        Private _itemToppingService As IItemToppingService = Nothing

#End Region

#Region "Properties"

        ''' <summary>
        ''' When the constructor received Nothing, the first access resolves a service from the
        ''' container and keeps it for later calls.
        ''' </summary>
        Private ReadOnly Property ItemToppingService As IItemToppingService
            Get
                If _itemToppingService Is Nothing Then
                    _itemToppingService = IoC.Resolve(Of IItemToppingService)()
                End If

                Return _itemToppingService

            End Get
        End Property

#End Region

#Region "Constructor"

        Public Sub New(itemToppingService As IItemToppingService)
            _itemToppingService = itemToppingService
        End Sub

#End Region

#Region "Methods"

        Public Function GetItemToppingListByBreakSetId(breakSetId As Integer, Optional trans As SqlClient.SqlTransaction = Nothing) As ItemToppingList Implements Interfaces.Inventory.InventoryItems.IItemToppingCacheService.GetItemToppingListByBreakSetId
            ' This new list is only a placeholder. TryGetValue overwrites it, setting it to
            ' Nothing on a miss before the service call fills it.
            Dim itemToppingList As New ItemToppingList
            Dim itemToppingCache As IDictionary(Of Integer, ItemToppingList) = ServiceCache.GetItemToppingList("")

            If itemToppingCache Is Nothing Then
                itemToppingCache = New ThreadSafeDictionary(Of Integer, ItemToppingList)
                ServiceCache.InsertItemToppingList(itemToppingCache, Nothing, Date.UtcNow.AddHours(1), System.Web.Caching.Cache.NoSlidingExpiration, "")
            End If
            If Not itemToppingCache.TryGetValue(breakSetId, itemToppingList) Then
                itemToppingList = ItemToppingService.GetByBreakSetID(breakSetId, trans)
                ' A Nothing result from the service is cached too. Later calls for that break set
                ' then return Nothing from the cache without querying again until the dictionary
                ' expires.
                itemToppingCache(breakSetId) = itemToppingList
            End If

            Return itemToppingList
        End Function

        Public Function GetItemToppingCount(ByVal tsi As TransactionSalesItem,
            getToppingCountFunc As Func(Of TransactionSalesItem, SqlClient.SqlTransaction, Integer), trans As SqlClient.SqlTransaction) As Integer Implements Interfaces.Inventory.InventoryItems.IItemToppingCacheService.GetItemToppingCount

            Dim itemToppingCountCache As IDictionary(Of Long, Integer) = ServiceCache.GetItemToppingCount("")
            Dim toppingCount As Integer

            If itemToppingCountCache Is Nothing Then
                itemToppingCountCache = New ThreadSafeDictionary(Of Long, Integer)
                ServiceCache.InsertItemToppingCount(itemToppingCountCache, Nothing, Date.UtcNow.AddHours(1), System.Web.Caching.Cache.NoSlidingExpiration, "")
            End If
            ' Counts are keyed only by SalesItemID. Two transaction sales items with the same
            ' SalesItemID share one cached count, and the supplied function runs only for the
            ' first of them.
            If Not itemToppingCountCache.TryGetValue(tsi.SalesItemID, toppingCount) Then
                toppingCount = getToppingCountFunc.Invoke(tsi, trans)
                itemToppingCountCache(tsi.SalesItemID) = toppingCount
            End If

            Return toppingCount
        End Function

#End Region
    End Class

    Public Class MultiItemService

    End Class
End Namespace
