Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Enum whose only named value is DataImport = 1; 0 has no name.
    ''' </summary>
    Public Enum ActionItemType
        DataImport = 1
    End Enum

End Namespace
