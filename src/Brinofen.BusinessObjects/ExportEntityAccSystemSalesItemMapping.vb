Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemSalesItemMapping

        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property SalesItemMappingID As Long
        Public Property SalesItemCategoryID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String

    End Class

End Namespace
