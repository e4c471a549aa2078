Namespace Global.Brinofen.BusinessObjects

    Public Enum MultiOrderEnum
        Enabled = 0
    End Enum

End Namespace
