Namespace Global.Brinofen.BusinessObjects

    Public Class MobileOffsiteLocation

    End Class

End Namespace
