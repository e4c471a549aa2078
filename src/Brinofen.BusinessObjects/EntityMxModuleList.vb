Namespace Global.Brinofen.BusinessObjects

    Public Class EntityMxModuleList
        Inherits List(Of EntityMxModule)

    End Class

End Namespace
