DELIMITER //
CREATE PROCEDURE qryRENVATECAudit_Delete(IN auditID BIGINT)
BEGIN
  -- The audit item with its detail rows.
  DELETE x FROM AuditAttendance x WHERE x.AuditID = auditID;
  DELETE x FROM AuditCashDeposit x WHERE x.AuditID = auditID;
  DELETE x FROM AuditForecastAdjustment x WHERE x.AuditID = auditID;
  DELETE x FROM AuditOrdering x WHERE x.AuditID = auditID;
  DELETE x FROM AuditExport x WHERE x.AuditID = auditID;
  DELETE x FROM AuditDataImport x WHERE x.AuditID = auditID;
  DELETE a FROM Audit a WHERE a.AuditID = auditID;
END//
DELIMITER ;
