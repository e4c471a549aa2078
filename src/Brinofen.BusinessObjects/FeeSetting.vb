Namespace Global.Brinofen.BusinessObjects

    Public Class FeeSetting

        Public Property IncludeFeesInPayment As Boolean
        Public Property IncludeInvoicesInPayment As Boolean
        Public Property PolledSalesThreshold As Decimal
        Public Property IncludeInvoiceStepInBA As Boolean

    End Class

End Namespace
