CREATE PROCEDURE ListAuditOrderingsByAuditId(IN auditId BIGINT)
SELECT o.OrderNumber, o.OrderDetailID, o.AuditDetails, o.AuditField, o.OldValue, o.NewValue FROM AuditOrdering o WHERE o.AuditID = auditId ORDER BY o.AuditOrderingID;
