Namespace Global.Brinofen.BusinessObjects

    Public Enum MappingDetails
        ImportEntityID = 0
        ImportMapSourceSystemID = 1
    End Enum

End Namespace
