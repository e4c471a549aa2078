Namespace Global.Brinofen.BusinessObjects

    Public Enum LeaseStatus
    End Enum

End Namespace
