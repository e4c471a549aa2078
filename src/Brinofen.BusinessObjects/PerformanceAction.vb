Namespace Global.Brinofen.BusinessObjects

    Public Enum PerformanceAction
        Increment = 0
    End Enum

End Namespace
