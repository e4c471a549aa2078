Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleList
        Inherits List(Of MxModule)

    End Class

End Namespace
