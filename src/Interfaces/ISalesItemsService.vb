Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxEnums

Namespace Interfaces
    ''' <summary>
    ''' Declares sales-item reads: the item by ID, its polling info (optionally inside a caller's
    ''' transaction), and its component list for an entity and service type.
    ''' </summary>
    Public Interface ISalesItemsService
        Function GetBySalesItemID(salesItemID As Long) As Brinofen.BusinessObjects.SalesItem
        Function GetPollingInfo(salesItemID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.SalesItemPollingInfo
        Function GetSalesItemComponentList(entityId As Long, salesItemId As Long, serviceType As PosServiceType, includeSalesBOMs As Boolean) As ItemComponentList
        ''' <summary>
        ''' Adds a transaction date and MxPeriod to the component-list request. The other overload
        ''' has neither.
        ''' </summary>
        Function GetSalesItemComponentList(entityId As Long, salesItemId As Long, serviceType As PosServiceType, transactionDate As Date, period As Brinofen.BusinessObjects.MxPeriod, includeSalesBOMs As Boolean) As ItemComponentList
    End Interface
End Namespace
