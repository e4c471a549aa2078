Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardByStore

        Public Property ReportDate As DateTime
        Public Property PeriodNo As String

    End Class

End Namespace
