Namespace Global.Brinofen.Core.BusinessObjects.Enums

    ''' <summary>A section of the shared cache whose keys are deleted together.</summary>
    Public Enum CacheSection
        Configurations
    End Enum

End Namespace
