CREATE PROCEDURE ListAuditDataImportsByAuditId(IN auditId BIGINT)
SELECT i.RecordNumber, i.DataImportTypeID, i.DataImportEventTypeID, i.DataImportOperationID, i.AuditDetails FROM AuditDataImport i WHERE i.AuditID = auditId ORDER BY i.RecordNumber, i.AuditDataImportID;
