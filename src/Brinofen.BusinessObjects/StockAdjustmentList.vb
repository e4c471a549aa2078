Namespace Global.Brinofen.BusinessObjects

    Public Class StockAdjustment

    End Class

    ''' <summary>Stock adjustments of a day, from either the stock adjust or the waste transactions: one per transaction.</summary>
    Public Class StockAdjustmentList
        Inherits List(Of StockAdjustment)

        Public Sub New(ByVal transactions As TransactionStockAdjustList)
            AddRange(transactions.Select(Function(x) New StockAdjustment()))
        End Sub

        Public Sub New(ByVal transactions As TransactionWasteList)
            AddRange(transactions.Select(Function(x) New StockAdjustment()))
        End Sub

    End Class

End Namespace
