Namespace Global.Brinofen.BusinessObjects

    Public Enum AuditDataLevelType
        SubEntity = 1
    End Enum

    ''' <summary>The line kind and outcome codes that go with AuditDataLevelType in an import's audit line.</summary>
    Public Enum AuditDataImportType
        Row = 1
    End Enum

    Public Enum AuditDataImportLevel
        Information = 1
        Failure = 3
    End Enum

End Namespace
