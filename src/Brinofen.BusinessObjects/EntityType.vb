Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Restaurant is the only member and is also the default value 0.
    ''' </summary>
    Public Enum EntityType
        Restaurant = 0
    End Enum

End Namespace
