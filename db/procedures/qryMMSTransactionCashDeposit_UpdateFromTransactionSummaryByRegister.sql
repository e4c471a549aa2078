CREATE PROCEDURE qryMMSTransactionCashDeposit_UpdateFromTransactionSummaryByRegister(IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN openDate DATETIME, IN closeDate DATETIME, IN registerId INT, IN cashDepositId BIGINT)
-- the register's polled net sales of the shift go to its deposit
UPDATE TransactionCashDeposit d SET d.StartDate = openDate, d.EndDate = closeDate, d.RegisterNumber = registerId,
  d.RegisterSales = (SELECT IFNULL(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE s.EntityID = entityId AND s.FiscalYear = fiscalYear AND s.RegisterNumber = registerId
    AND s.TransactionDate >= openDate AND s.TransactionDate <= closeDate)
WHERE d.TransactionCashDepositID = cashDepositId AND d.EntityID = entityId;
