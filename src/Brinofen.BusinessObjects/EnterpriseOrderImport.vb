Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderImport

    End Class

End Namespace
