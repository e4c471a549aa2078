Namespace Global.Brinofen.BusinessObjects

    Public Class DatePattern

    End Class

End Namespace
