Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionCashDepositSummary


        Public Sub New()
        End Sub

    End Class

End Namespace
