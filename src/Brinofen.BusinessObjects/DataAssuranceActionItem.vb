Namespace Global.Brinofen.BusinessObjects

    Public Class DataAssuranceActionItem

    End Class

End Namespace
