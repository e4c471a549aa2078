Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DailyHalfHourSales

        Public Property Transactions As String
        Public Property Sales As Decimal
        Public Property SalesNet As Decimal
        Public Property Cumulativetransactions As Double
        Public Property CumulativeSales As Decimal
        Public Property CumulativeSalesNet As Decimal
        Public Property HalfHour As String
        Public Property CalendarDay As String
        Public Property Count As Integer
        Public Shared Property CompareByDateTimeHour As String
        Public Property EntityName As String
        Public Property PeriodNo As String
        Public Property StoreName As String
        Public Property WeekEndingDate As DateTime
        Public Property WeekEndDate As DateTime
        Public Property ReportDate As DateTime
        Public Property Forecast As String
        Public Property FormatDate As String
        Public Property ShowDetails As Boolean
        Public Property IsSales As Integer
        Public Property Entity As String
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            Transactions = MxDataUtility.TryGetValueFromRow(Of String)(row, "Transactions", Nothing)
            Sales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "Sales", Nothing)
            SalesNet = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "SalesNet", Nothing)
            Cumulativetransactions = MxDataUtility.TryGetValueFromRow(Of Double)(row, "Cumulativetransactions", Nothing)
            CumulativeSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "CumulativeSales", Nothing)
            CumulativeSalesNet = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "CumulativeSalesNet", Nothing)
            HalfHour = MxDataUtility.TryGetValueFromRow(Of String)(row, "HalfHour", Nothing)
            CalendarDay = MxDataUtility.TryGetValueFromRow(Of String)(row, "CalendarDay", Nothing)
            Count = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Count", Nothing)
            EntityName = MxDataUtility.TryGetValueFromRow(Of String)(row, "EntityName", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromRow(Of String)(row, "PeriodNo", Nothing)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            WeekEndDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndDate", Nothing)
            ReportDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ReportDate", Nothing)
            Forecast = MxDataUtility.TryGetValueFromRow(Of String)(row, "Forecast", Nothing)
            FormatDate = MxDataUtility.TryGetValueFromRow(Of String)(row, "FormatDate", Nothing)
            ShowDetails = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "ShowDetails", Nothing)
            IsSales = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "IsSales", Nothing)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
        End Sub

    End Class

End Namespace
