CREATE PROCEDURE qryMMSTransactionCashDetail_UpdateFromCashDeposit(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN currentDate DATETIME)
-- the day's detail row of the week takes the cash and cheques of the day's cash deposits
UPDATE TransactionCashDetail d
  JOIN TransactionCashTotal t ON t.TransactionCashTotalID = d.TransactionCashTotalID
SET d.CashDeposit = (SELECT IFNULL(SUM(c.CashDeposit), 0) FROM TransactionCashDeposit c WHERE c.EntityID = entityID AND c.BusinessDay = DATE(currentDate)),
    d.CheckDeposit = (SELECT IFNULL(SUM(c.CheckDeposit), 0) FROM TransactionCashDeposit c WHERE c.EntityID = entityID AND c.BusinessDay = DATE(currentDate))
WHERE d.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.StartDate = startDate AND t.EndDate = endDate AND d.TransactionDate = DATE(currentDate);
