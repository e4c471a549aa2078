CREATE PROCEDURE qryMMSTransactionCashDeposit_ListByEntityIDTradingDayUsingType(IN entityId BIGINT, IN closeDate DATETIME, IN isElectronicStock BOOLEAN)
-- the day's deposits that close by the time given: of the register (type 2) when the store keeps electronic stock, else of the cashier (type 1)
SELECT d.* FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay = DATE(closeDate) AND d.EndDate <= closeDate AND d.`Type` = IF(isElectronicStock, 2, 1) ORDER BY d.StartDate, d.TransactionCashDepositID;
