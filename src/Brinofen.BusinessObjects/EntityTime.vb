Namespace Global.Brinofen.BusinessObjects

    Public Class EntityTime

    End Class

End Namespace
