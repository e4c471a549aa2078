Namespace Global.Brinofen.BusinessObjects
    Public Interface IImportable
    End Interface
End Namespace
