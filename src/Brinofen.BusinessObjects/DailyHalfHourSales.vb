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
        End Sub

    End Class

End Namespace
