Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An interval's sales and transactions of a forecast import.</summary>
    Public Class MetricDetailImport

        Public Property IntervalStart As DateTime
        Public Property ServiceType As String
        Public Property Sales As Decimal
        Public Property TransactionCount As Integer
        Public Property LastYearSales As Decimal
        Public Property LastYearTransactionCount As Integer

    End Class

End Namespace
