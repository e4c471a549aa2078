CREATE PROCEDURE qryRENVATECAuditDataImport_Select(IN auditDataImportID BIGINT)
SELECT i.AuditDataImportID, i.AuditID, i.RecordNumber, i.DataImportTypeID, i.DataImportEventTypeID, i.DataImportOperationID, i.AuditDetails, i.ImportType FROM AuditDataImport i WHERE i.AuditDataImportID = auditDataImportID;
