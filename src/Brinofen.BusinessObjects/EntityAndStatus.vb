Namespace Global.Brinofen.BusinessObjects

    Public Enum EntityAndStatus
    End Enum

End Namespace
