Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInventoryProcessService
        ''' <summary>
        ''' Only this single-item method takes adjustCountVariance; the daily overloads take either
        ''' an item id or a dataInitialization flag instead.
        ''' </summary>
        Sub ProcessInventoryMessage(entityId As Long, itemId As Long, adjustDate As Date, adjustType As InventoryAdjustType, adjustCountVariance As Boolean)
        Sub ProcessInventoryDailyMessage(entityId As Long, itemId As Long, adjustDate As Date, adjustType As InventoryAdjustType)
        Sub ProcessInventoryDailyMessage(entityId As Long, adjustDate As Date, adjustType As InventoryAdjustType, dataInitialization As Boolean)
        Sub UpdateAllApplyDatesToInsideBusinessDayFor(entityId As Long, businessDay As Date)
        ''' <summary>
        ''' Returns a nullable Date, so callers must handle a result with no value.
        ''' </summary>
        Function CorrectBusinessDayReturnMinDateToCorrect(entityId As Long, businessDay As Date) As Date?
    End Interface
End Namespace
