Namespace Global.Brinofen.BusinessObjects

    Public Enum DatabaseActionResultType
        Insert = 0
        Update = 1
    End Enum

End Namespace
