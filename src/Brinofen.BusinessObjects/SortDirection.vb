Namespace Global.Brinofen.BusinessObjects

    Public Enum SortDirection
    End Enum

End Namespace
