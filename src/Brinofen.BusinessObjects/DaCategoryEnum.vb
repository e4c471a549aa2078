Namespace Global.Brinofen.BusinessObjects

    Public Enum DaCategoryEnum
    End Enum

End Namespace
