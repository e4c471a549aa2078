Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A half hour of a store's trading day: its transactions and sales, and their running totals over the day.</summary>
    Public Class DailyHalfHourSales

        Public Property HalfHour As String
        Public Property CalendarDay As DateTime
        Public Property Transactions As Double
        Public Property Sales As Decimal
        Public Property SalesNet As Decimal
        Public Property Cumulativetransactions As Double
        Public Property CumulativeSales As Decimal
        Public Property CumulativeSalesNet As Decimal
        Public Property Count As Integer
        Public Property EntityName As String
        Public Property PeriodNo As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            HalfHour = MxDataUtility.TryGetValueFromRow(Of String)(row, "HalfHour", Nothing)
            Transactions = MxDataUtility.TryGetValueFromRow(Of Double)(row, "Transactions", Nothing)
            Sales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "Sales", Nothing)
            SalesNet = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "SalesNet", Nothing)
        End Sub

        ''' <summary>Orders half hours by calendar day, then by the time the half hour starts ("HH:mm:ss").</summary>
        Public Shared Function CompareByDateTimeHour(ByVal x As DailyHalfHourSales, ByVal y As DailyHalfHourSales) As Integer
            Dim byDay As Integer = x.CalendarDay.CompareTo(y.CalendarDay)
            If byDay <> 0 Then Return byDay
            Return String.CompareOrdinal(x.HalfHour, y.HalfHour)
        End Function

    End Class

End Namespace
