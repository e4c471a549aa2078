''' <summary>The audit line codes (type, event, operation) under the names some imports give them.</summary>
Partial Public Class ImportService

    Public Enum ImportAuditCategory As Byte
        Import = DataImportType.Import
    End Enum

    Public Enum ImportMessageType As Byte
        Information = DataImportEventType.InformationEvent
    End Enum

    Public Enum ImportDataSource As Byte
        MXTLogLoader = DataImportEventType.InformationEvent
    End Enum

    Public Enum ImportStatus As Byte
        Success = ImportOperation.Add
        Updated = ImportOperation.Update
    End Enum

End Class
