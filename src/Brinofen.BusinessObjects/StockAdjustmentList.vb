Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A stock adjustment of a day: the stock adjust or the waste transaction (the row of its procedure) it was made from.</summary>
    Public Class StockAdjustment

        Public Property TransactionStockAdjust As TransactionStockAdjust
        Public Property TransactionWaste As TransactionWaste

    End Class

    ''' <summary>Stock adjustments of a day, from either the stock adjust or the waste transactions: one per transaction.</summary>
    Public Class StockAdjustmentList
        Inherits List(Of StockAdjustment)

        Public Sub New(ByVal transactions As TransactionStockAdjustList)
            AddRange(transactions.Select(Function(x) New StockAdjustment With {.TransactionStockAdjust = x}))
        End Sub

        Public Sub New(ByVal transactions As TransactionWasteList)
            AddRange(transactions.Select(Function(x) New StockAdjustment With {.TransactionWaste = x}))
        End Sub

    End Class

End Namespace
