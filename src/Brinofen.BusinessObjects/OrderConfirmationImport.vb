Namespace Global.Brinofen.BusinessObjects

    Public Class OrderConfirmationImport

    End Class

End Namespace
