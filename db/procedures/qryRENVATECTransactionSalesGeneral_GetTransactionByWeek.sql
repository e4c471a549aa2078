CREATE PROCEDURE qryRENVATECTransactionSalesGeneral_GetTransactionByWeek(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
SELECT g.* FROM TransactionSalesGeneral g
WHERE g.EntityID = entityID AND g.FiscalYear = fiscalYear AND g.StartDate = startDate AND g.EndDate = endDate
ORDER BY g.TransactionSalesGeneralID;
