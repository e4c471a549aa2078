Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_Recon

    End Class

End Namespace
