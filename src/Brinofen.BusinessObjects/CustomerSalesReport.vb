Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerSalesReport
    End Class

End Namespace
