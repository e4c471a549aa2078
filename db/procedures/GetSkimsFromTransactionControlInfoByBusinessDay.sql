CREATE PROCEDURE GetSkimsFromTransactionControlInfoByBusinessDay(IN entityId BIGINT, IN businessDay DATETIME)
-- the POS skims (control info of the report group 'Skim') of the business day
SELECT t.EntityID, t.TransactionDate, t.BusinessDay, t.PeriodNo, t.FiscalYear, t.ClerkName, t.ControlInfoAmount AS ExpectedDeposit, t.TransactionControlInfoID, 'Skim' AS `Type`
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityId AND t.BusinessDay = DATE(businessDay) AND c.ReportGroup = 'Skim' ORDER BY t.TransactionDate, t.TransactionControlInfoID;
