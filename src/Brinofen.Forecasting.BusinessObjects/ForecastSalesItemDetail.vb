Namespace Global.Brinofen.Forecasting.BusinessObjects

    ''' <summary>A forecast's count of one sales item for one interval and service type.</summary>
    Public Class ForecastSalesItemDetail

        Public Property IntervalStart As DateTime
        Public Property SalesItemCode As String
        Public Property ServiceType As String
        Public Property TransactionCount As Integer
        Public Property LastYearCount As Integer

    End Class

End Namespace
