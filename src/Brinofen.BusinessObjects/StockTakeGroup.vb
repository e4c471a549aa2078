Namespace Global.Brinofen.BusinessObjects

    Public Class StockTakeGroup

        Public Property StocktakeGroupID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
