CREATE PROCEDURE InsertAuditDataImport(IN auditDataImportID BIGINT, IN auditID BIGINT, IN recordNumber INT, IN dataImportTypeID INT, IN dataImportEventTypeID INT, IN auditDetails TEXT, IN dataImportOperationID INT, IN importType INT)
INSERT INTO AuditDataImport (AuditDataImportID, AuditID, RecordNumber, DataImportTypeID, DataImportEventTypeID, AuditDetails, DataImportOperationID, ImportType)
VALUES (NULLIF(auditDataImportID, 0), auditID, recordNumber, dataImportTypeID, dataImportEventTypeID, auditDetails, dataImportOperationID, importType);
