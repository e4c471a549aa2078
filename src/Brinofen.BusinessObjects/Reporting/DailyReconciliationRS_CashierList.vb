Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_CashierList
        Inherits List(Of DailyReconciliationRS_Cashier)

    End Class

End Namespace
