Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class WeeklySalesYTD

        Public Property AdjustedSales As Decimal
        Public Property PreviousYearAdjustedSales As Decimal
        Public Property RoyaltySales As Decimal
        Public Property PreviousYearRoyaltySales As Decimal
        Public Property CashOverUnderYTD As Decimal
        Public Property LaborCostYTD As Decimal
        Public Property Prev_LaborCost As Decimal
        Public Property EntityID As Long
        Public Property FiscalYear As Integer
        Public Property PeriodNo As Integer
        Public Property BreadCost As Decimal
        Public Property FoodCost As Decimal
        Public Property SidesCost As Decimal
        Public Property PaperCost As Decimal
        Public Property ProduceCost As Decimal
        Public Property BeverageCost As Decimal
        Public Property CateringCost As Decimal
        Public Property COGSSales As Decimal

        Public Sub New()
        End Sub

    End Class

    Public Class WeeklySalesYTDList
        Inherits List(Of WeeklySalesYTD)

        Public Sub New()
        End Sub

    End Class

End Namespace
