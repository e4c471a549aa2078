Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransactionItemClassService
        ''' <summary>
        ''' Unlike the adjust Save, transactionSalesItemId is a required Long here, and the
        ''' arguments start with itemClassId, then entityId.
        ''' </summary>
        Sub Save(itemClassId As Long, entityId As Long, transactionDate As Date, quantity As Double, cost As Decimal, unit As String, transactionSalesItemId As Long, businessDay As Date)
    End Interface
End Namespace
