Namespace Global.Brinofen.BusinessObjects.Inventory.Reporting

    ''' <summary>One item's usage by a store in one week of a fiscal month, and the units used per thousand of sales.</summary>
    Public Class WeeklyUsageByMonth
        Public Property EntityID As Long
        Public Property PeriodNo As Integer
        Public Property WeekStart As Date
        Public Property ItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        Public Property Usage As Double
        Public Property NetSales As Decimal
        Public Property UPT As Double

        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyUsageByMonthList
        Inherits List(Of WeeklyUsageByMonth)

        Public Sub New()
        End Sub

    End Class

End Namespace
