Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Has only a parameterless constructor, so the caller sets every property; the costs start at
    ''' 0 and StockTakeGroup starts as Nothing.
    ''' </summary>
    Public Class WeeklyData

        Public Property FiscalYear As Integer
        Public Property EntityID As Long
        Public Property PeriodNo As Integer
        Public Property StockTakeGroup As String
        Public Property OpeningCost As Decimal
        Public Property PurchaseCost As Decimal
        Public Property ClosingCost As Decimal

        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyDataList
        Inherits List(Of WeeklyData)

        Public Sub New()
        End Sub

    End Class

End Namespace
