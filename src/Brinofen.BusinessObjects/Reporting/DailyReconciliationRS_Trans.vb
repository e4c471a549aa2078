Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_Trans

    End Class

End Namespace
