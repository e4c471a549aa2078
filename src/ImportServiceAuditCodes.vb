' The audit-line codes that some import providers name under ImportService.
Partial Public Class ImportService

    Public Enum ImportMessageType As Byte
        Information = DataImportEventType.InformationEvent
    End Enum

    Public Enum ImportAuditCategory As Byte
        Import = DataImportType.Import
    End Enum

    Public Enum ImportDataSource As Byte
        MXTLogLoader = 1
    End Enum

    Public Enum ImportStatus As Byte
        Success = ImportOperation.Add
        Updated = ImportOperation.Update
    End Enum

End Class
