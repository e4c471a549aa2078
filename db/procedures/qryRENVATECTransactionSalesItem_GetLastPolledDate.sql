CREATE PROCEDURE qryRENVATECTransactionSalesItem_GetLastPolledDate(IN EntityID BIGINT)
SELECT MAX(t.TransactionTime) AS LastPolledDate FROM TransactionSalesItem t WHERE t.EntityID = EntityID HAVING MAX(t.TransactionTime) IS NOT NULL;
