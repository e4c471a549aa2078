' Expands a sold item into the inventory items it consumes, and routes each inventory event to
' those items according to the item's update method. The constructor converts the sales quantity
' into the BOM unit and divides it by the item's BOM quantity. It then builds a
' RegularInventoryItem for the item itself and loads either the sales or the production component
' list. Every component passes through AddItemToBOMList, which applies topping quantities and
' yield adjustment and adds its waste-inflated cost to _SalesCost. In Sales mode the event methods
' fan out to the loaded components, while in Production mode most events go to the item itself and
' UpdateInventory_Production consumes the components under the make it records.
Imports MMS.Utilities
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports System.Data.SqlClient

''' <summary>
''' Bill of Material Item
''' </summary>
''' <remarks></remarks>
Public Class BillOfMaterials
    Implements IInventoryItem


#Region "Enumerated Types"
    ''' <summary>
    ''' Sales is 0, so a BillOfMaterials whose constructor exits before the method is parsed keeps
    ''' Sales as its update method.
    ''' </summary>
    Public Enum InventoryUpdateType As Integer
        Sales = 0
        Production
    End Enum
#End Region

#Region "Privates"
    ''' <summary>
    ''' Component inventory items filled by AddItemToBOMList and AddProductionParentBOMToList;
    ''' Sales-mode events and Production-mode component consumption iterate this list in insertion
    ''' order.
    ''' </summary>
    Private _items As New List(Of IInventoryItem)
    Private inventoryUpdateMethod As InventoryUpdateType
    Private inventoryType As String
    ''' <summary>
    ''' Inventory item for the sold item itself; it receives Production-mode sale, waste, sampling
    ''' and internal-use events, plus every stock count and dispatch call.
    ''' </summary>
    Private bomInventoryItem As RegularInventoryItem
    Private entityID As Long
    Private itemID As Long
    Private transactionDate As Date
    Private period As Brinofen.BusinessObjects.MxPeriod
    ''' <summary>
    ''' Sales quantity expressed in bomUnit and divided by the item's BOMQty; each component
    ''' quantity is scaled from it.
    ''' </summary>
    Private bomQuantity As Double
    Private bomUnit As String
    Private _zoneID As Int32
    Private _serviceTypeID As Int32
    Private _transaction As SqlTransaction
    ''' <summary>
    ''' Running sum of component costs, each inflated by its waste percent; it is filled in both
    ''' modes because both load paths go through AddItemToBOMList.
    ''' </summary>
    Private _SalesCost As Decimal = 0
    Private _businessDay As Date
    Private _modifierRuleList As List(Of ModifierRule) = Nothing
    Private _modifierUsage As ModifierUsage = Nothing
    Private ReadOnly _breakSetItemList As ItemToppingList = Nothing ' Break Item Toppings for the Sold Item
    ''' <summary>
    ''' Number of toppings sold with the item; CalculateTopping may lower it permanently to the
    ''' largest topping count found for a component, which then affects later components too.
    ''' </summary>
    Private _totalToppingCount As Integer
    ''' <summary>
    ''' Counts component rows flagged as toppings, whether or not a topping quantity was found for
    ''' them.
    ''' </summary>
    Private _toppingCount As Integer = 0
    ' These properties can be used to set the zone and service lookups specified in the Item Level. 
    ' These properties should only be set when the BOM instance is for an instance for a component item of the instance of BOM.
    Private _componentZoneId As Int32?
    Private _componentServiceTypeId As Int32?

#End Region


#Region "Constructor"

    ''' <summary>
    ''' Every piece of state is built here, and nothing can be loaded again later. Any early exit
    ''' leaves _items empty, so Sales-mode events then do nothing.
    ''' </summary>
    Sub New(ByVal entityId As Long, _
            ByVal itemId As Long, _
            ByVal transactionDate As Date, _
            ByVal period As Brinofen.BusinessObjects.MxPeriod, _
                ByVal salesQuantity As Double, _
                ByVal salesAmount As Decimal, _
            ByVal salesUnit As String, _
            ByVal bomUnit As String, _
            ByVal inventoryUpdateMethod As String, _
            ByVal inventoryType As String, _
            ByVal zoneID As Int32, _
            ByVal serviceTypeID As Int32, _
            ByVal businessDay As Date,
            ByVal adjustForYieldCorrectionFactor As Boolean,
            Optional ByVal modifierRuleList As List(Of ModifierRule) = Nothing, _
            Optional ByVal modifierUsage As ModifierUsage = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal entityItem As Brinofen.BusinessObjects.InventoryMovement.EntityItem = Nothing,
            Optional ByVal breakSetItemList As ItemToppingList = Nothing,
            Optional ByVal totalToppingCount As Integer = 0)

        ' These fields are assigned before any check so the logging and the later load methods can
        ' read them even if construction stops early.
        Me.entityID = entityId
        Me.itemID = itemId
        Me.transactionDate = transactionDate
        Me.period = period
        Me.bomUnit = bomUnit
        bomQuantity = 0
        _businessDay = businessDay
        _zoneID = zoneID
        _serviceTypeID = serviceTypeID
        _transaction = transaction
        _modifierRuleList = modifierRuleList
        _modifierUsage = modifierUsage
        _breakSetItemList = breakSetItemList
        _totalToppingCount = totalToppingCount
        ' A missing update method stops construction before the item, the unit conversion and the
        ' component list are set up, so bomInventoryItem stays Nothing.
        If String.IsNullOrEmpty(inventoryUpdateMethod) Then
            MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, _
                              MxLogger.EventId.Inventory, _
                              0, _
                              "BillOfMaterials:New", _
                              Nothing, _
                              "Inventory update method is not set for ItemID:[{0}]. Cannot continue translating BOM Item for EntityID:[{1}] TransactionDate:[{2:yyyy-MMM-dd HH:mm:ss}]", _
                              itemId, entityId, transactionDate)
            Exit Sub
        End If
        '//Get the item polling info to get the BOM qty.
        Dim item As Brinofen.BusinessObjects.InventoryMovement.Item = ItemService.GetPollingInfo(itemId, transaction)

        ' The string from the caller is turned into the enum here, and this value picks the load
        ' path below and the branch taken by every event method.
        Me.inventoryUpdateMethod = EnumUtils(Of InventoryUpdateType).GetEnumFromString(inventoryUpdateMethod, True)

        '/**** Look for the default BOM if this is a regular item.
        bomInventoryItem = New RegularInventoryItem(entityId, _
                                                    itemId, _
                                                    transactionDate, _
                                                    period, _
                                                    salesQuantity, salesAmount, _
                                                    salesUnit, _
                                                    bomUnit, _
                                                    businessDay, transaction, entityItem)
        ' The converted sales quantity lands in bomQuantity, which was zeroed above; on failure
        ' construction stops with no components loaded.
        If Not UnitService.ConvertUnit(salesUnit, bomUnit, salesQuantity, bomQuantity, transaction) Then
            MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, _
                              MxLogger.EventId.Inventory, _
                              0, _
                              "BillOfMaterials:New", _
                              Nothing, _
                              "Failed to convert SalesUnit [{0}] to [{1}] for ItemID:[{2}]. Cannot continue translating BOM Item for EntityID:[{3}] TransactionDate:[{4:yyyy-MMM-dd HH:mm:ss}] ", _
                              salesUnit, bomUnit, itemId, entityId, transactionDate)
            Exit Sub
        End If
        ' For example, 6 units sold that convert to 6 in the BOM unit, with a BOMQty of 3, give a
        ' bomQuantity of 2 recipe batches.
        bomQuantity = bomQuantity / item.BOMQty

        ' Production items consume their full production recipe, while sold items consume only the
        ' rows whose parent is updated on sale.
        If Me.inventoryUpdateMethod = InventoryUpdateType.Production Then
            LoadProductionBOMList(adjustForYieldCorrectionFactor)
        Else
            LoadSalesBomList(adjustForYieldCorrectionFactor)
        End If

    End Sub

#End Region

#Region "Shared Procedures"

    ''' <summary>
    ''' The period-close check for this entity and transaction date runs before any item is touched.
    ''' In Sales mode the sale is spread over the components, and in Production mode only the made
    ''' item is sold.
    ''' </summary>
    Public Function UpdateInventory_Sale(ByVal transactionSalesItemID As Long, _
                                         ByVal revenueCentreID As Byte?, _
                                         Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sale
        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)

        ' Sales and Production are the only enum values, so the Case Else log fires only for a
        ' value outside the declared members.
        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Update sales for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.UpdateInventory_Sale(transactionSalesItemID, revenueCentreID, transaction)
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.UpdateInventory_Sale(transactionSalesItemID, revenueCentreID, transaction)
                End If

            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:UpdateInventory_Sale", Nothing, "Unhandled inventory update method:[{0}] for TransactionSalesItemID:[{1}]", inventoryUpdateMethod.ToString(), transactionSalesItemID)
        End Select
    End Function

    ''' <summary>
    ''' Follows the same routing as UpdateInventory_Sale: components are wasted in Sales mode, and
    ''' only the made item is wasted in Production mode.
    ''' </summary>
    Public Function UpdateInventory_Waste(ByVal clerkID As Long, _
                                          ByVal clerkName As String, _
                                          ByVal reason As String, _
                                          ByVal salesItemID As Long, _
                                          ByVal transactionWasteID As Long, _
                                          ByVal comment As String, _
                                          Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)

        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Update sales for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.UpdateInventory_Waste(clerkID, _
                                                    clerkName, _
                                                    reason, _
                                                    salesItemID, _
                                                    transactionWasteID, _
                                                    comment, _
                                                    transaction)
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.UpdateInventory_Waste(clerkID, _
                                                    clerkName, _
                                                    reason, _
                                                    salesItemID, _
                                                    transactionWasteID, _
                                                    comment, _
                                                    transaction)
                End If
            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:UpdateInventory_Waste", Nothing, "Unhandled inventory update method:[{0}] for SalesItemID:[{1}] EntityID:[{2}] TransactionDate:[{3}]", inventoryUpdateMethod.ToString(), salesItemID, entityID, transactionDate)
        End Select


    End Function

    ''' <summary>
    ''' Same routing as the waste method, with the same parameters forwarded to the sampling call of
    ''' each target.
    ''' </summary>
    Public Function UpdateInventory_Sampling(ByVal clerkID As Long, _
                                        ByVal clerkName As String, _
                                        ByVal reason As String, _
                                        ByVal salesItemID As Long, _
                                        ByVal transactionWasteID As Long, _
                                        ByVal comment As String, _
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Sampling

        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Update sales for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.UpdateInventory_Sampling(clerkID, _
                                                    clerkName, _
                                                    reason, _
                                                    salesItemID, _
                                                    transactionWasteID, _
                                                    comment, _
                                                    transaction)
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.UpdateInventory_Sampling(clerkID, _
                                                    clerkName, _
                                                    reason, _
                                                    salesItemID, _
                                                    transactionWasteID, _
                                                    comment, _
                                                    transaction)
                End If
            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:UpdateInventory_Sampling", Nothing, "Unhandled inventory update method:[{0}] for SalesItemID:[{1}] EntityID:[{2}] TransactionDate:[{3}]", inventoryUpdateMethod.ToString(), salesItemID, entityID, transactionDate)
        End Select


    End Function


    ''' <summary>
    ''' Process the inventory movement message into the transaction batch and production tables
    ''' </summary>
    ''' <param name="batchNo"></param>
    ''' <param name="batchDate"></param>
    ''' <param name="clerkIDName"></param>
    '''<param name="transactionItemBOMMakeID"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Function UpdateInventory_Production(ByVal batchNo As Integer, _
                                        ByVal batchDate As Date, _
                                        ByVal clerkIDName As String, _
                                        Optional ByVal transactionItemBOMMakeID As Int32 = 0, _
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IInventoryItem.UpdateInventory_Production

        ' Outside Production mode this does nothing, because Sales-mode components are consumed
        ' through the sale and waste methods instead.
        If Me.inventoryUpdateMethod = InventoryUpdateType.Production Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            ' A nonzero make ID means the caller is a parent make, as in the loop below, so only
            ' this item's production is recorded under that parent and its own components are not
            ' consumed here.
            If transactionItemBOMMakeID Then
                bomInventoryItem.UpdateInventory_Production(batchNo, batchDate, clerkIDName, transactionItemBOMMakeID, transaction)
            Else
                ' The make of this item is recorded with the summed component cost, and the
                ' returned ID becomes the parent for each component's consumption.
                Dim parentBOMMakeID As Integer = bomInventoryItem.UpdateInventory_Production_BOM(batchNo, batchDate, clerkIDName, Me._SalesCost, transaction)
                ' When the make returns no positive ID, no component is consumed.
                If parentBOMMakeID > 0 Then
                    For Each item As IInventoryItem In _items
                        item.UpdateInventory_Production(batchNo, batchDate, clerkIDName, parentBOMMakeID, transaction)
                    Next
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Stock counts concern only the item itself, so components are never counted and the update
    ''' method is not consulted.
    ''' </summary>
    Public Function CreateInventory_StockCount(ByVal clerkID As Long, _
                                               ByVal clerkname As String, _
                                               Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.CreateInventory_StockCount
        If Not bomInventoryItem Is Nothing Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            bomInventoryItem.CreateInventory_StockCount(clerkID, clerkname, transaction)
        End If

    End Function

    ''' <summary>
    ''' Batch adjustments go only to the item itself, which may be Nothing if construction stopped
    ''' before it was built.
    ''' </summary>
    Public Sub UpdateInventory_StockCountBatchAdjust(ByVal detail As TransactionStockCount, _
                                               ByVal countTimeAdjustment As StockVariance, _
                                               ByVal processingTimeAdjustment As StockVariance, _
                                               Optional ByVal transaction As SqlTransaction = Nothing) Implements IInventoryItem.UpdateInventory_StockCountBatchAdjust
        If Not bomInventoryItem Is Nothing Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            bomInventoryItem.UpdateInventory_StockCountBatchAdjust(detail, _
                                                                   countTimeAdjustment, _
                                                                   processingTimeAdjustment, _
                                                                   transaction)
        End If
    End Sub

    ''' <summary>
    ''' Dispatch concerns only the item itself; with no item nothing happens, not even the period
    ''' check.
    ''' </summary>
    Public Sub FulfillmentDispatch(Optional ByVal transaction As SqlTransaction = Nothing) Implements IInventoryItem.FulfillmentDispatch
        If Not bomInventoryItem Is Nothing Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            bomInventoryItem.FulfillmentDispatch(transaction)
        End If
    End Sub

    ''' <summary>
    ''' Send a message with the entire contents of the BOM
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SendInventoryMessage() Implements IInventoryItem.SendInventoryMessage
        ' Unlike the other events, Production mode here sends messages for the made item and then
        ' for every component, since both are affected by a make.
        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Send  a message for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.SendInventoryMessage()
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.SendInventoryMessage()
                End If
                ' Send  a message for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.SendInventoryMessage()
                Next

            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, _
                                  MxLogger.EventId.Inventory, _
                                  0, _
                                  "BillOfMaterials:SendInventoryMessage", _
                                  Nothing, _
                                  "Unhandled inventory update method:[{0}] for EntityID:[{2}] TransactionDate:[{3}]", _
                                  inventoryUpdateMethod.ToString(), entityID, transactionDate)
        End Select

    End Sub

    ''' <summary>
    ''' Follows the sale routing: component messages in Sales mode, and only the made item's message
    ''' in Production mode.
    ''' </summary>
    Public Sub SendStockCountMessage() Implements IInventoryItem.SendStockCountMessage

        ' This should be controlled by the message regen process.
        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)

        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Send  a message for bom and all items 
                For Each bomitem As IInventoryItem In _items
                    bomitem.SendStockCountMessage()
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.SendStockCountMessage()
                End If

            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, _
                                  MxLogger.EventId.Inventory, _
                                  0, _
                                  "BillOfMaterials:SendStockCountMessage", _
                                  Nothing, _
                                  "Unhandled inventory update method:[{0}] for EntityID:[{2}] TransactionDate:[{3}]", _
                                  inventoryUpdateMethod.ToString(), entityID, transactionDate)
        End Select

    End Sub


    ''' <summary>
    ''' A sold BOM costs the sum of its components, while a produced item carries its own cost; with
    ''' no item the cost is 0.
    ''' </summary>
    Public ReadOnly Property Cost() As Decimal Implements IInventoryItem.Cost
        Get
            Dim bomCost As Decimal = 0
            Select Case inventoryUpdateMethod
                Case InventoryUpdateType.Sales
                    bomCost = _SalesCost
                Case InventoryUpdateType.Production
                    If Not bomInventoryItem Is Nothing Then
                        bomCost = bomInventoryItem.Cost
                    End If
                Case Else
                    MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:Cost", Nothing, "Unhandled inventory update method:[{0}] for ItemID:[{1}]", inventoryUpdateMethod.ToString(), itemID)
            End Select
            Return bomCost
        End Get
    End Property

    ''' <summary>
    ''' Applies the correction factor directly on the quantity
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property YieldCorrectionFactor() As Double Implements IInventoryItem.YieldCorrectionFactor
        Get
            Return 1 ' Correction factor is already included in the quantity
        End Get
    End Property
    ''' <summary>
    ''' Components were already adjusted while loading when the flag was set in AddItemToBOMList, so
    ''' the BOM itself adds nothing here.
    ''' </summary>
    Public Sub AdjustForYieldCorrectionFactor() Implements IInventoryItem.AdjustForYieldCorrectionFactor
        '/*** We already included the adjustment on the quantity so no 
        '/*** need to adjust it here.
    End Sub

    ''' <summary>
    ''' A produced item reports no toppings, even though the production load also counts topping
    ''' rows.
    ''' </summary>
    Public ReadOnly Property ToppingCount As Integer Implements IInventoryItem.ToppingCount
        Get
            If inventoryUpdateMethod = InventoryUpdateType.Production Then
                Return 0
            Else
                Return _toppingCount
            End If
        End Get
    End Property

    Public ReadOnly Property BOMUpdateType() As InventoryUpdateType
        Get
            Return Me.inventoryUpdateMethod
        End Get
    End Property


#End Region

#Region "Instance Methods"

    ''' <summary>
    ''' Same routing as the sale method: components in Sales mode, the made item alone in Production
    ''' mode.
    ''' </summary>
    Public Function UpdateInventory_InternalUse(ByVal clerkID As Long, _
                                                ByVal clerkName As String, _
                                                ByVal reason As String, _
                                                ByVal comment As String, _
                                                Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_InternalUse
        PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)

        ' Update sales for bom and all items
        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                For Each bomitem As IInventoryItem In _items
                    bomitem.UpdateInventory_InternalUse(clerkID, _
                            clerkName, _
                            reason, _
                            comment, transaction)
                Next

            Case InventoryUpdateType.Production
                ' Update the production item
                If Not bomInventoryItem Is Nothing Then
                    bomInventoryItem.UpdateInventory_InternalUse(clerkID, _
                                clerkName, _
                                reason, _
                                comment, transaction)
                End If

            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:UpdateInventory_InternalUse", Nothing, "Unhandled inventory update method:[{0}] for EntityID:[{1}] TransactionDate:[{2}]", inventoryUpdateMethod.ToString(), entityID, transactionDate)
        End Select
    End Function

    ''' <summary>
    ''' Sales mode flattens the component lists of every loaded item, recursing through nested
    ''' BillOfMaterials components.
    ''' </summary>
    Public Function InventoryComponents(Optional ByVal includeSalesBOMs As Boolean = False) As ItemComponentList Implements IInventoryItem.InventoryComponents
        Dim bomItemComponents As New ItemComponentList
        Select Case inventoryUpdateMethod
            Case InventoryUpdateType.Sales
                ' Add components for bom and all items
                For Each bomitem As IInventoryItem In _items
                    Dim itemComponentList As ItemComponentList = bomitem.InventoryComponents(includeSalesBOMs)
                    If Not itemComponentList Is Nothing Then
                        bomItemComponents.AddRange(itemComponentList)
                    End If
                Next
                ' Add the bom component itself only for sold components.
                If includeSalesBOMs Then
                    Dim bomcomponent As New ItemComponent
                    bomcomponent.ItemID = Me.itemID
                    bomcomponent.InventoryUnitAmount = 0
                    bomcomponent.InventoryUnit = Me.bomUnit
                    ' The description is taken only when the item was built, since an early
                    ' constructor exit leaves it Nothing.
                    bomcomponent.ItemDescription = If(bomInventoryItem IsNot Nothing, bomInventoryItem.ItemDescription, Nothing)
                    bomcomponent.Cost = 0
                    bomcomponent.ZoneId = Me._componentZoneId
                    bomcomponent.ServiceTypeId = Me._componentServiceTypeId
                    bomItemComponents.Add(bomcomponent)
                End If
            Case InventoryUpdateType.Production
                ' Send Ingredients for a single production item if type is production.
                If Not bomInventoryItem Is Nothing Then
                    ' A produced item is reported as a single component with the full bomQuantity
                    ' and its own cost, instead of its ingredients.
                    Dim bomcomponent As New ItemComponent
                    bomcomponent.ItemID = Me.itemID
                    bomcomponent.InventoryUnitAmount = Me.bomQuantity
                    bomcomponent.InventoryUnit = Me.bomUnit
                    bomcomponent.ItemDescription = bomInventoryItem.ItemDescription
                    bomcomponent.Cost = bomInventoryItem.Cost
                    bomcomponent.ZoneId = Me._componentZoneId
                    bomcomponent.ServiceTypeId = Me._componentServiceTypeId
                    bomcomponent.YieldCorrectionFactor = bomInventoryItem.YieldCorrectionFactor

                    bomItemComponents.Add(bomcomponent)
                End If

            Case Else
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:InventoryComponents", Nothing, "Unhandled inventory update method:[{0}] for ItemID:[{1}]", inventoryUpdateMethod.ToString(), itemID)
        End Select
        Return bomItemComponents
    End Function

    ''' <summary>
    ''' Rows come from the sale BOM for this item and service type; only rows whose parent is
    ''' updated on sale become scaling rows, and their non-BOM children become components.
    ''' </summary>
    Private Sub LoadSalesBomList(ByVal adjustForYieldCorrectionFactor As Boolean)
        Dim sold_BomList As IEnumerable(Of IIngredients) = ItemBOMService.ListBOM_SaleWithCache(itemID, entityID, _serviceTypeID, _transaction)

        ' An empty list is only logged; the object then has no components, while bomInventoryItem
        ' still exists.
        If sold_BomList Is Nothing OrElse sold_BomList.Count() <= 0 Then
            ' We may not necessarily have a bom item to include in the BOM list, but if it s sold item
            ' we need to process the inventory item.
            MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:New", Nothing, "No BOM items returned for ItemID:[{0}] EntityID:[{1}] TransactionDate:[{2:yyyy-MMM-dd HH:mm:ss}]", itemID, entityID, transactionDate)
            Exit Sub
        End If

        ' Include only components which have a parent update method of sold. If the parent is a production item
        ' then the bom items for the parent item will become components to be updated when the production quantity is made.
        Dim soldBomList As New ItemBOMList

        ' Only BOM rows are copied into the scaling list, so the amount rewrites below leave the
        ' rows returned by the service unchanged.
        For Each BomItem As ItemBOM In sold_BomList
            If BomItem.ItemType = "BOM" Then
                Dim newBomItem As New ItemBOM
                newBomItem.ItemID = BomItem.ItemID
                newBomItem.BOMID = BomItem.BOMID
                newBomItem.InventoryUnit = BomItem.InventoryUnit
                newBomItem.InventoryUnitAmount = BomItem.InventoryUnitAmount
                newBomItem.BOMQty = BomItem.BOMQty
                newBomItem.BOMInventoryUnit = BomItem.BOMInventoryUnit
                newBomItem.ItemLevel = BomItem.ItemLevel
                newBomItem.ParentItemBOMID = BomItem.ParentItemBOMID
                newBomItem.ItemBOMID = BomItem.ParentItemBOMID
                newBomItem.ParentInventoryUpdateMethod = BomItem.ParentInventoryUpdateMethod
                newBomItem.ZoneID = BomItem.ZoneID
                newBomItem.ServiceTypeID = BomItem.ServiceTypeID
                newBomItem.WastePercent = BomItem.WastePercent
                ' Rows under a Production parent are left out, since their ingredients are
                ' consumed when that parent is made.
                If newBomItem.ParentInventoryUpdateMethod = InventoryUpdateType.Sales.ToString() Then
                    soldBomList.Add(newBomItem)
                End If
            End If
        Next

        ' correct inventory amounts for bom hierarchies with combos.
        For Each ci As ItemBOM In soldBomList
            ' For each pair, a row that refers to itself is the top recipe and gets an amount of
            ' 1. A row whose BOMID matches another row's ItemID is rescaled by that parent's
            ' amount.
            For Each pi As ItemBOM In soldBomList
                If pi.ItemID = pi.BOMID Then
                    pi.InventoryUnitAmount = 1
                ElseIf ci.ItemID = pi.BOMID Then
                    ' For example, an amount of 2, a conversion of 1, a BOMQty of 4 and a parent
                    ' amount of 3 give 2 / (1 * 4) * 3 = 1.5. A row is rescaled once for each row
                    ' matching its BOMID, and a parent already rescaled passes on its new amount.
                    pi.InventoryUnitAmount = (pi.InventoryUnitAmount / (UnitService.GetConversion(pi.BOMInventoryUnit, pi.InventoryUnit, _transaction).Value * pi.BOMQty)) * ci.InventoryUnitAmount
                End If
            Next
        Next
        ' Each scaling row collects its non-BOM children from the unfiltered list, and every child
        ' becomes a component with its amount multiplied by bomQuantity.
        For Each pi As ItemBOM In soldBomList
            Dim productionComponentMakerFound As Boolean = False
            ' Loop through bom list for the item, 
            For Each bomitem As IIngredients In sold_BomList
                Dim bi As ItemBOM = CType(bomitem, ItemBOM)
                If (pi.ItemID = bi.BOMID AndAlso bi.ItemType <> "BOM") Then
                    If pi.ParentInventoryUpdateMethod = InventoryUpdateType.Sales.ToString() _
                            AndAlso bi.ParentInventoryUpdateMethod = InventoryUpdateType.Production.ToString() Then
                        ' This condition means that we came across the component as first component to process,
                        ' but subsequently the maker inventory item occurs as well. For instance we have an item
                        ' with an Add bom, the Add bom then consisting of cream, vanilla extract, vanilla cream syrup.
                        ' Because Vanilla cream syrup is production item we need to deduct the ingredients of
                        ' Vanilla cream syrup as well.
                        productionComponentMakerFound = True
                        Continue For
                    End If
                    ' For example, a bomQuantity of 2 and a scaling amount of 1.5 pass 3 as the
                    ' parent quantity to the new component.
                    AddItemToBOMList(bi, bomQuantity * pi.InventoryUnitAmount, adjustForYieldCorrectionFactor)
                End If
            Next
            ' The flag is checked once after the scan, so a sold parent with several production
            ' children is added a single time, while its other children are still added
            ' individually.
            If (productionComponentMakerFound) Then
                AddProductionParentBOMToList(pi, bomQuantity)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every row of the production recipe is consumed in full proportion to bomQuantity, with no
    ''' filtering or hierarchy scaling.
    ''' </summary>
    Private Sub LoadProductionBOMList(ByVal adjustForYieldCorrectionFactor As Boolean)
        Dim production_BomList As ItemBOMList = ItemBOMService.ListBOM_Production(itemID, entityID, _serviceTypeID, _transaction)

        ' With no rows the made item is still built, but production consumes nothing.
        If production_BomList Is Nothing OrElse production_BomList.Count <= 0 Then
            ' We may not necessarily have a bom item to include in the BOM list, but if it s sold item
            ' we need to process the inventory item.
            MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:New", Nothing, "No BOM items returned for ItemID:[{0}] EntityID:[{1}] TransactionDate:[{2:yyyy-MMM-dd HH:mm:ss}]", itemID, entityID, transactionDate)
            Exit Sub
        End If

        ' Include all the components, as they all need to consumed from production.
        For Each BomItem As ItemBOM In production_BomList
            AddItemToBOMList(BomItem, bomQuantity, adjustForYieldCorrectionFactor)
        Next

    End Sub

    ''' <summary>
    ''' CalculateTopping may overwrite the row's amount and unit before they are passed on, so the
    ''' topping tables take precedence over the BOM quantities.
    ''' </summary>
    Private Sub AddItemToBOMList(ByVal bomItem As ItemBOM, ByVal currentParentQty As Double, ByVal adjustForYieldCorrectionFactor As Boolean)
        ' calculate the topping
        CalculateTopping(bomItem)
        _toppingCount += If(bomItem.IsTopping, 1, 0)
        ' The factory can return any item kind, including another BillOfMaterials, so nesting is
        ' expanded recursively.
        Dim item As IInventoryItem = InventoryItemFactory.CreateInventoryItem( _
                entityID, _
                bomItem.ItemID, _
                transactionDate, _
                period, _
                currentParentQty, _
                bomItem.InventoryUnitAmount, _
                0, _
                bomItem.InventoryUnit, _
                _zoneID, _
                _serviceTypeID, _
                _businessDay, _
                _modifierRuleList, _
                _modifierUsage, _
                _transaction, Nothing, Nothing, 0, adjustForYieldCorrectionFactor)
        ' The row's zone and service type are stored on the component so that InventoryComponents
        ' can report them.
        item.SetComponentProperties(bomItem.ZoneID, bomItem.ServiceTypeID)
        _items.Add(item)
        ' The yield adjustment runs before the cost is read, so _SalesCost uses the adjusted item.
        If adjustForYieldCorrectionFactor Then
            item.AdjustForYieldCorrectionFactor()
        End If
        ' Increment the bom cost.
        IncreaseSalesCost(item, bomItem.WastePercent)
    End Sub

    ''' <summary>
    ''' The production-made parent is deducted as a whole item, for its amount times bomQuantity,
    ''' with the row's unit on both sides and no topping or yield step.
    ''' </summary>
    Private Sub AddProductionParentBOMToList(ByVal parent As ItemBOM, ByVal currentParentQty As Double)
        Dim item As IInventoryItem = New RegularInventoryItem(entityID, parent.ItemID, transactionDate, period, parent.InventoryUnitAmount * currentParentQty, 0, parent.InventoryUnit, parent.InventoryUnit, _businessDay, _transaction, Nothing)
        item.SetComponentProperties(parent.ZoneID, parent.ServiceTypeID)
        _items.Add(item)
        IncreaseSalesCost(item, parent.WastePercent)
    End Sub

    Private Sub CalculateTopping(ByVal bomItem As ItemBOM)
        ' Replacement happens only for topping rows when a topping count was given and topping
        ' data exists; otherwise the BOM row keeps its own quantity.
        If bomItem.IsTopping AndAlso _totalToppingCount > 0 AndAlso _breakSetItemList IsNot Nothing AndAlso _breakSetItemList.Any Then
            Dim query_ As IEnumerable(Of ItemTopping) = _breakSetItemList.Where(Function(x) x.ItemID = bomItem.ItemID)
            If query_ Is Nothing OrElse query_.Any = False Then
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:CalculateTopping", Nothing, _
                    "Cannot find item topping for ItemId:[{0}]", bomItem.ItemID)
                Exit Sub
            End If
            ' Capping stops the lookup from asking for more toppings than defined. For example, a
            ' total of 5 with counts up to 3 becomes 3, and the row with count 3 supplies the
            ' quantity.
            Dim msc As Int16 = query_.Max(Function(y) y.ToppingCount)
            If _totalToppingCount > msc Then _totalToppingCount = msc
            Dim itemToppings As ItemTopping = _breakSetItemList.FirstOrDefault(Function(x) x.ItemID = bomItem.ItemID AndAlso x.ToppingCount = _totalToppingCount)
            ' The counts need not be contiguous: with counts 1 and 3 and a total of 2, no cap
            ' applies, nothing matches, and the BOM quantity stays.
            If itemToppings Is Nothing Then
                MxLogger.LogError(MxLogger.LogCategory.InventoryMovement, MxLogger.EventId.Inventory, 0, "BillOfMaterials:CalculateTopping", Nothing, _
                    "Cannot find item topping for ItemId:[{0}] ToppingCount:[{1}]", bomItem.ItemID, _totalToppingCount)
                Exit Sub
            End If
            bomItem.InventoryUnitAmount = itemToppings.ToppingQty
            bomItem.InventoryUnit = itemToppings.ToppingUnit
        End If
    End Sub

    ''' <summary>
    ''' For example, a cost of 2.00 with a waste percent of 10 adds 2.00 + 0.20 = 2.20; the
    ''' percentage part is computed in Double and then converted back to Decimal.
    ''' </summary>
    Private Sub IncreaseSalesCost(ByVal inventoryItem As IInventoryItem, ByVal wastePercent As Double)
        _SalesCost += inventoryItem.Cost + CDec(CType(wastePercent / 100, Double) * Convert.ToDouble(inventoryItem.Cost))
    End Sub

#End Region

#Region "Obsolete Procedure"
    ''' <summary>
    ''' This overload keeps the interface satisfied and reports success without changing any
    ''' inventory.
    ''' </summary>
    Public Function UpdateInventory_Waste(ByVal clerkID As Long, _
                                ByVal clerkName As String, _
                                ByVal reason As String, _
                                ByVal salesItemID As Long, _
                                ByVal transactionWasteID As Long, _
                                ByVal comment As String, _
                                ByVal stockOnHand1 As Double, _
                                ByVal stockUnit1 As String, _
                                ByVal stockOnHand2 As Double, _
                                ByVal stockUnit2 As String, _
                                Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IInventoryItem.UpdateInventory_Waste
        Return True
    End Function

    ''' <summary>
    ''' These values only flow into InventoryComponents; they are set by a parent BillOfMaterials
    ''' when this object is one of its components.
    ''' </summary>
    Public Sub SetComponentProperties(zoneId As Integer?, serviceTypeId As Integer?) Implements IInventoryItem.SetComponentProperties
        Me._componentServiceTypeId = serviceTypeId
        Me._componentZoneId = zoneId
    End Sub

#End Region

#Region "Deprecated"

    ''' <summary>
    ''' Forwards the full count to the item itself after the period check; components are never
    ''' counted, and the update method is not consulted.
    ''' </summary>
    Public Function UpdateInventory_StockCount(ByVal clerkId As Long, _
                                               ByVal clerkName As String, _
                                               ByVal countTime As Date, _
                                               ByVal countTimeAdjustment As StockVariance, _
                                               ByVal processingTimeAdjustment As StockVariance, _
                                               ByVal originalApplyDate As Date?, _
                                               ByVal transactionStockCountLocationId As Long, _
                                               ByVal transaction As SqlTransaction) As Boolean Implements Brinofen.Services.Interfaces.Inventory.InventoryItems.IInventoryItem.UpdateInventory_StockCount

        If Not bomInventoryItem Is Nothing Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            bomInventoryItem.UpdateInventory_StockCount(clerkId, clerkName, _
                                                        countTime, _
                                                        countTimeAdjustment, _
                                                        processingTimeAdjustment, _
                                                        originalApplyDate, _
                                                        transactionStockCountLocationId, _
                                                        transaction)
        End If
    End Function

    ''' <summary>
    ''' Passes the four stock-on-hand values through to the item itself unchanged; nothing happens
    ''' when construction stopped before the item was built.
    ''' </summary>
    Public Function UpdateInventory_StockCountChange(ByVal transactionStockCountLocationId As Long, _
                                                     ByVal clerkId As Long, _
                                                     ByVal clerkName As String, _
                                                     ByVal stockOnHand1 As Double, _
                                                     ByVal stockOnHand2 As Double, _
                                                     ByVal stockOnHand3 As Double, _
                                                     ByVal stockOnHand4 As Double, _
                                                     ByVal countTime As Date, _
                                                     ByVal transaction As SqlTransaction) As Boolean Implements Brinofen.Services.Interfaces.Inventory.InventoryItems.IInventoryItem.UpdateInventory_StockCountChange
        If Not bomInventoryItem Is Nothing Then
            PeriodCloseService.PeriodCloseException(entityID, transactionDate, Nothing)
            bomInventoryItem.UpdateInventory_StockCountChange(transactionStockCountLocationId, clerkId, clerkName, stockOnHand1, stockOnHand2, stockOnHand3, stockOnHand4, countTime, transaction)
        End If
    End Function


#End Region

End Class
