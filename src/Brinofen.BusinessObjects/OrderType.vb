Namespace Global.Brinofen.BusinessObjects

    Public Enum OrderType
    End Enum

End Namespace
