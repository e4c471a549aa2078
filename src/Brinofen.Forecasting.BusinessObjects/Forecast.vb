Namespace Global.Brinofen.Forecasting.BusinessObjects

    ''' <summary>A store's forecast for one business day, with its detail per interval by service type, sales item and inventory item.</summary>
    Public Class Forecast

        Public Property Id As Long
        Public Property EntityId As Long
        Public Property StoreNumber As String
        Public Property BusinessDay As DateTime
        Public Property ExternalGenerationDate As DateTime?
        Public Property Sales As Decimal
        Public Property TransactionCount As Integer
        Public Property LastYearSales As Decimal
        Public Property LastYearTransactionCount As Integer
        Public Property [ReadOnly] As Boolean
        Public Property ForecastBasis As String
        Public Property MetricDetail As New List(Of MetricDetail)
        Public Property SalesItemDetail As New List(Of ForecastSalesItemDetail)
        Public Property InventoryItemDetail As New List(Of InventoryItemDetail)

    End Class

End Namespace
