Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Holds one entity's year-to-date sales, labour and cost figures for a fiscal year and period,
    ''' with previous-year values for sales and labour.
    ''' </summary>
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
        ''' <summary>
        ''' WeekNumber is a String, so it sorts and compares as text.
        ''' </summary>
        Public Property WeekNumber As String

        Public Sub New()
        End Sub

        ''' <summary>A row of the cube's trend sheet: the store, its "year-period" week and its sales figures.</summary>
        Public Sub New(ByVal row As DataRow)
            ' The DataRow constructor sets only EntityID, WeekNumber and seven sales, cash and
            ' labour figures, so FiscalYear, PeriodNo, the seven cost properties and COGSSales
            ' stay at 0 unless set afterwards. It uses a fully qualified MxDataUtility rather than
            ' the one other files import.
            EntityID = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID")
            ' This is the only read here that passes a third argument; T is inferred as String
            ' from String.Empty, while the other reads pass no third argument.
            WeekNumber = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(row, "WeekNumber", String.Empty)
            AdjustedSales = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "AdjustedSales")
            PreviousYearAdjustedSales = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "PreviousYearAdjustedSales")
            RoyaltySales = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "RoyaltySales")
            PreviousYearRoyaltySales = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "PreviousYearRoyaltySales")
            CashOverUnderYTD = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "CashOverUnderYTD")
            LaborCostYTD = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "LaborCostYTD")
            Prev_LaborCost = RENVATEC.Utilities.MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "Prev_LaborCost")
        End Sub

    End Class

    Public Class WeeklySalesYTDList
        Inherits List(Of WeeklySalesYTD)

        Public Sub New()
        End Sub

    End Class

End Namespace
