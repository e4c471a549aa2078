Namespace Global.Brinofen.BusinessObjects

    Public Enum ImportMapSourceInstance
        EntityID = 0
        ImportMapSourceID = 1
        ImportEntityID = 2
    End Enum

End Namespace
