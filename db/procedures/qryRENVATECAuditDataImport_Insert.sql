CREATE PROCEDURE qryRENVATECAuditDataImport_Insert(IN auditID BIGINT, IN recordNumber INT, IN dataImportTypeID INT, IN dataImportEventTypeID INT, IN dataImportOperationID INT, IN auditDetails TEXT, IN importType INT, IN auditDataImportID BIGINT)
INSERT INTO AuditDataImport (AuditID, RecordNumber, DataImportTypeID, DataImportEventTypeID, DataImportOperationID, AuditDetails, ImportType)
VALUES (auditID, recordNumber, dataImportTypeID, dataImportEventTypeID, dataImportOperationID, auditDetails, importType);
