Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class DailyReconciliationRS_ServTypeList
        Inherits List(Of DailyReconciliationRS_ServType)

    End Class

End Namespace
