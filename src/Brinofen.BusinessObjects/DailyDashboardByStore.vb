Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardByStore

        Public Property ReportDate As DateTime
        Public Property PeriodNo As String
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            ReportDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ReportDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromRow(Of String)(row, "PeriodNo", Nothing)
        End Sub

    End Class

End Namespace
