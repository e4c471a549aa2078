CREATE PROCEDURE qryRENVATECTransactionStatus_GetTransactionStatusByEntityList(IN entityIdList TEXT, IN fiscalYear INT, IN startDate DATETIME, IN endDate DATETIME)
-- entityIdList: the stores' ids separated by commas
SELECT t.* FROM TransactionStatus t
WHERE FIND_IN_SET(t.EntityID, REPLACE(entityIdList, ' ', '')) > 0 AND t.FiscalYear = fiscalYear AND t.StartDate = startDate AND t.EndDate = endDate
ORDER BY t.EntityID;
