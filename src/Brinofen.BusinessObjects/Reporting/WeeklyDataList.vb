Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class WeeklyData

        Public Property FiscalYear As Integer
        Public Property EntityID As Long
        Public Property PeriodNo As Integer

        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyDataList
        Inherits List(Of WeeklyData)

        Public Sub New()
        End Sub

    End Class

End Namespace
