Namespace Global.Brinofen.BusinessObjects

    Public Enum RegisterFloatMovementType
    End Enum

End Namespace
