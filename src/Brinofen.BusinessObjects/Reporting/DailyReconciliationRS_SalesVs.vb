Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_SalesVs

    End Class

End Namespace
