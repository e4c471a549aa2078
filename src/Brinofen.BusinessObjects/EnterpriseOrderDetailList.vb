Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderDetailList
        Inherits List(Of EnterpriseOrderDetail)

    End Class

End Namespace
