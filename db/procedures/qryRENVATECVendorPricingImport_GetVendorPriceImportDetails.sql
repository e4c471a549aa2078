CREATE PROCEDURE qryRENVATECVendorPricingImport_GetVendorPriceImportDetails(IN auditID BIGINT)
SELECT a.AuditDataImportID, a.AuditID, a.RecordNumber, a.AuditDetails FROM AuditDataImport a WHERE a.AuditID = auditID AND a.RecordNumber > 0 ORDER BY a.RecordNumber, a.AuditDataImportID;
