' Adapts sales item lookups to the ISalesItemsService interface, so callers can depend on the
' interface rather than on shared methods. Item and polling-info requests go straight to the
' shared SalesItemService methods. Component-list requests go to the inventory processing service
' supplied to the constructor. That injected service is the only state the class keeps.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxEnums
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data

Public Class SalesItemServiceWrapper
    Implements ISalesItemsService

    ''' <summary>
    ''' Set once by the constructor and read only by the two GetSalesItemComponentList overloads, so
    ''' a Nothing value fails only when one of those overloads runs.
    ''' </summary>
    Private ReadOnly inventoryProcessingService As IInventoryProcessingService

    Public Sub New(inventoryProcessingService As IInventoryProcessingService)
        Me.inventoryProcessingService = inventoryProcessingService
    End Sub

    Public Overloads Function GetBySalesItemID(ByVal salesItemID As Long) As Brinofen.BusinessObjects.SalesItem Implements ISalesItemsService.GetBySalesItemID
        Return SalesItemService.GetBySalesItemID_Reader(salesItemID)
    End Function
    ''' <summary>
    ''' When the optional transaction is omitted, Nothing is passed through, so the polling lookup
    ''' runs outside any caller transaction.
    ''' </summary>
    Public Overloads Function GetPollingInfo(ByVal salesItemID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Brinofen.BusinessObjects.SalesItemPollingInfo Implements ISalesItemsService.GetPollingInfo
        Return SalesItemService.GetPollingInfo(salesItemID, transaction)
    End Function

    Public Function GetSalesItemComponentList(ByVal entityId As Long,
                                              ByVal salesItemId As Long,
                                              ByVal serviceType As PosServiceType,
                                              ByVal includeSalesBOMs As Boolean) As ItemComponentList Implements ISalesItemsService.GetSalesItemComponentList
        ' Uses today's local date with the time removed as the transaction date, so calls either
        ' side of midnight can return components for different dates. The literal 1 sits in the
        ' same position as in the period-based overload below.
        Return inventoryProcessingService.GetInventoryComponentsForASalesItem(entityId,
                                                       salesItemId,
                                                       serviceType,
                                                       Now.Date,
                                                       1,
                                                       includeSalesBOMs)
    End Function


    Public Function GetSalesItemComponentList(ByVal entityId As Long,
                                              ByVal salesItemId As Long,
                                              ByVal serviceType As PosServiceType,
                                              ByVal transactionDate As Date,
                                              ByVal period As Brinofen.BusinessObjects.MxPeriod,
                                              ByVal includeSalesBOMs As Boolean) As ItemComponentList Implements ISalesItemsService.GetSalesItemComponentList

        ' Same delegation as above, but the caller's transaction date and period are passed
        ' through instead of the current date.
        Return inventoryProcessingService.GetInventoryComponentsForASalesItem(entityId,
                                                       salesItemId,
                                                       serviceType,
                                                       transactionDate,
                                                       period,
                                                       1,
                                                       includeSalesBOMs)
    End Function


End Class
