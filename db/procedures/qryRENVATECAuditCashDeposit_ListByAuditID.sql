CREATE PROCEDURE qryRENVATECAuditCashDeposit_ListByAuditID(IN auditID BIGINT)
SELECT c.* FROM AuditCashDeposit c WHERE c.AuditID = auditID ORDER BY c.AuditCashDepositID;
