CREATE PROCEDURE qryRENVATECAuditDataImport_SelectByAudit(IN auditID BIGINT)
SELECT i.AuditDataImportID, i.AuditID, i.RecordNumber, i.DataImportTypeID, i.DataImportEventTypeID, i.DataImportOperationID, i.AuditDetails, i.ImportType FROM AuditDataImport i WHERE i.AuditID = auditID ORDER BY i.AuditDataImportID;
