Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderDetailList
        Inherits DataTable

    End Class

End Namespace
