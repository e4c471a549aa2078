Namespace Global.Brinofen.BusinessObjects

    Public Class MxModuleDependencyList
        Inherits List(Of MxModuleDependency)

    End Class

End Namespace
