Namespace Global.Brinofen.BusinessObjects

    Public Class GLAccount

    End Class

End Namespace
