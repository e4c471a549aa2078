Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_Banking

    End Class

End Namespace
