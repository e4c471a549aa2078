Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesOrderTotals


        Public Sub New()
        End Sub

    End Class

End Namespace
