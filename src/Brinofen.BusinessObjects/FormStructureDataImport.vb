Namespace Global.Brinofen.BusinessObjects

    Public Enum FormStructureDataImport
        Empty = 0
    End Enum

End Namespace
