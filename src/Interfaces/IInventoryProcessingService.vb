Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxEnums

Namespace Interfaces
    ''' <summary>
    ''' Declares the inventory-component breakdown of one sales item for an entity, service type,
    ''' date and quantity. The includeSalesBOMs flag is part of every call.
    ''' </summary>
    Public Interface IInventoryProcessingService
        Function GetInventoryComponentsForASalesItem(entityId As Long, salesItemId As Long, serviceType As PosServiceType, transactionDate As Date, quantity As Double, includeSalesBOMs As Boolean) As ItemComponentList
        ''' <summary>
        ''' Same as the overload above, with an added MxPeriod argument placed before quantity.
        ''' </summary>
        Function GetInventoryComponentsForASalesItem(entityId As Long, salesItemId As Long, serviceType As PosServiceType, transactionDate As Date, period As MxPeriod, quantity As Double, includeSalesBOMs As Boolean) As ItemComponentList
    End Interface
End Namespace
