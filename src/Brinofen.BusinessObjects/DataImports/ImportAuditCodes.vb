Namespace Global.Brinofen.BusinessObjects

    ' The codes some imports pass to AuditDataImport for the kind of line, how it went and what was
    ' done (the constructor takes them as Integers; each import names them with its own enum).
    ' The numbers follow AuditDataImport/AuditImportActionTypes where those give one; the rest are
    ' inferred, the code gives none.

    ''' <summary>The kind of record an import audit line is about.</summary>
    Public Enum EntityTypeEnum As Integer
        BusinessCalendar = 1
    End Enum

    ''' <summary>The logging level of an import audit line.</summary>
    Public Enum ImportLogLevel As Integer
        Basic = 1 ' as ImportService.ImportLoggingLevel.Basic
    End Enum

    ''' <summary>
    ''' An import's logging level by the numbers of ImportService.ImportLoggingLevel (the task
    ''' client sets a record's LogLevel from it).
    ''' </summary>
    Public Enum ImportLevel As Byte
        Silent = 0
        Basic = 1
        Moderate = 2
        Verbose = 3
    End Enum

    ''' <summary>What an import did with a record (as AuditImportActionTypes).</summary>
    Public Enum ImportActionEnum As Integer
        Insert = 1
        Update = 2
    End Enum

    ''' <summary>The kind of import audit line (as AuditDataImport.AuditDataImportType: one record).</summary>
    Public Enum ImportAuditType As Integer
        Record = 1
    End Enum

    ''' <summary>The data an import audit line is about.</summary>
    Public Enum ImportDataTypes As Integer
        ExternalItemSummary = 1
    End Enum

End Namespace
