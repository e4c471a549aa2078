CREATE PROCEDURE qryRENVATECTransactionControlInfo_GetSumAmountByPeriodAndControlInfo(IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT, IN controlInfo VARCHAR(100))
SELECT IFNULL(SUM(t.ControlInfoAmount), 0) FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityId AND t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo AND c.Description = controlInfo;
