CREATE PROCEDURE ListCompletedDataImportByImportType(IN importType SMALLINT)
-- The imports of the type that ended without an error line (event type 2), latest first.
SELECT i.AuditDataImportID, i.AuditID, i.RecordNumber, i.DataImportTypeID, i.DataImportEventTypeID, i.DataImportOperationID, i.AuditDetails, i.ImportType FROM AuditDataImport i
WHERE i.ImportType = importType AND NOT EXISTS (SELECT 1 FROM AuditDataImport e WHERE e.AuditID = i.AuditID AND e.DataImportEventTypeID = 2)
ORDER BY i.AuditID DESC, i.AuditDataImportID DESC;
