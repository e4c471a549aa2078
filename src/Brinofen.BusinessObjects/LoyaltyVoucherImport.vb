Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyVoucherImport

    End Class

End Namespace
