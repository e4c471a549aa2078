Namespace Global.Brinofen.BusinessObjects

    Public Class DataAssuranceResult

    End Class

End Namespace
