Namespace Global.Brinofen.BusinessObjects

    Public Class EntityInventoryItem

        Public Property StocktakeUnit1ID As Long
        Public Property StockTakeUnit1 As String

    End Class

End Namespace
