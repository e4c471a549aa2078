Namespace Global.Brinofen.Forecasting.BusinessObjects

    ''' <summary>A forecast's sales and transactions for one interval and service type.</summary>
    Public Class MetricDetail

        Public Property IntervalStart As DateTime
        Public Property ServiceType As String
        Public Property Sales As Decimal
        Public Property TransactionCount As Integer
        Public Property LastYearSales As Decimal
        Public Property LastYearTransactionCount As Integer

    End Class

End Namespace
