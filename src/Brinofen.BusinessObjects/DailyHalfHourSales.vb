Namespace Global.Brinofen.BusinessObjects

    Public Class DailyHalfHourSales

        Public Property Transactions As String
        Public Property Sales As Decimal
        Public Property SalesNet As Decimal
        Public Property Cumulativetransactions As String
        Public Property CumulativeSales As Decimal
        Public Property CumulativeSalesNet As Decimal
        Public Property HalfHour As String
        Public Property CalendarDay As String
        Public Property Count As Integer
        Public Shared Property CompareByDateTimeHour As String

    End Class

End Namespace
