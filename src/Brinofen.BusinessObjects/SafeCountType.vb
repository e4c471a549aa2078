Namespace Global.Brinofen.BusinessObjects

    Public Enum SafeCountType
    End Enum

End Namespace
