CREATE PROCEDURE GetSkimsFromTransactionControlInfo(IN entityId BIGINT, IN tradingDayOpen DATETIME, IN tradingDayClose DATETIME)
-- the POS skims (control info of the report group 'Skim') of the trading window
SELECT t.EntityID, t.TransactionDate, t.BusinessDay, t.PeriodNo, t.FiscalYear, t.ClerkName, t.ControlInfoAmount AS ExpectedDeposit, t.TransactionControlInfoID, 'Skim' AS `Type`
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityId AND t.TransactionDate >= tradingDayOpen AND t.TransactionDate <= tradingDayClose AND c.ReportGroup = 'Skim' ORDER BY t.TransactionDate, t.TransactionControlInfoID;
