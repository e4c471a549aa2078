Namespace Global.Brinofen.BusinessObjects

    Public Enum FilterGroupJoinType
    End Enum

End Namespace
