Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModule

    End Class

End Namespace
