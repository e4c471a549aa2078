CREATE PROCEDURE qryRENVATECAudit_UpdateHasChildren(IN auditID BIGINT, IN hasChildren BOOLEAN)
UPDATE Audit a SET a.HasChildren = hasChildren WHERE a.AuditID = auditID;
