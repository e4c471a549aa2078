Namespace Global.Brinofen.BusinessObjects

    Public Class FeeSetting

        Public Property IncludeFeesInPayment As Boolean
        Public Property IncludeInvoicesInPayment As Boolean

    End Class

End Namespace
