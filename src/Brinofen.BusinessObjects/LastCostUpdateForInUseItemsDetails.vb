Namespace Global.Brinofen.BusinessObjects

    Public Class LastCostUpdateForInUseItemsDetails

        Public Property StoreNumber As String
        Public Property ItemCode As String
        Public Property ItemDescription As String
        Public Property LastPriceChange As String
        Public Property LastCost As Decimal

    End Class

End Namespace
