Namespace Global.Brinofen.BusinessObjects

    Public Enum ItemTransferImport
        Empty = 0
    End Enum

End Namespace
