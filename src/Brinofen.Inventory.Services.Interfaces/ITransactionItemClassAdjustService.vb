Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransactionItemClassAdjustService
        ''' <summary>
        ''' adjustType and unit are free strings, and salesItemId and transactionWasteId are
        ''' nullable, so an adjustment may carry neither link.
        ''' </summary>
        Sub Save(entityId As Long, itemClassId As Long, transactionDate As Date, adjustType As String, unit As String, cost As Decimal, quantity As Double, reason As String, salesItemId As Long?, transactionWasteId As Long?, businessDay As Date)
    End Interface
End Namespace
