Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_KeyIndList
        Inherits List(Of DailyReconciliationRS_KeyInd)

    End Class

End Namespace
