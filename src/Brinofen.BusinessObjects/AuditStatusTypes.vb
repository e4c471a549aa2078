Namespace Global.Brinofen.BusinessObjects

    ''' <summary>How an audited import line went (the level codes of AuditDataImport.AuditDataImportLevel).</summary>
    Public Enum AuditStatusTypes
        Success = 1
    End Enum

End Namespace
