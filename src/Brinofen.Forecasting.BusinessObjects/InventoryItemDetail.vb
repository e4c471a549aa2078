Namespace Global.Brinofen.Forecasting.BusinessObjects

    ''' <summary>A forecast's count of one inventory item for one interval and service type.</summary>
    Public Class InventoryItemDetail

        Public Property IntervalStart As DateTime
        Public Property ItemCode As String
        Public Property ServiceType As String
        Public Property TransactionCount As Integer
        Public Property LastYearCount As Integer

    End Class

End Namespace
