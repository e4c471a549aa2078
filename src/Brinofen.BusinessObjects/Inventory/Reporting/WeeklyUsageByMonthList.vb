Namespace Global.Brinofen.BusinessObjects.Inventory.Reporting

    Public Class WeeklyUsageByMonth


        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyUsageByMonthList
        Inherits List(Of WeeklyUsageByMonth)

        Public Sub New()
        End Sub

    End Class

End Namespace
