Namespace Global.Brinofen.Exports.Interfaces
    Public Interface IExportsQueue
    End Interface
End Namespace
