Namespace Global.Brinofen.BusinessObjects

    ' The vendor entity item import's codes for an audit line: its kind and its outcome
    ' (ImportService's DataImportType and DataImportEventType values).
    Public Enum AuditDataImportType
        Row = 3
    End Enum

    Public Enum AuditDataImportLevel
        Information = 1
        Failure = 4
    End Enum

End Namespace
