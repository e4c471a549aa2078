CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckReadyToApply(IN lID BIGINT, OUT iCountNotApply INT)
SET iCountNotApply = (SELECT COUNT(*) FROM TransactionStockCountLocationDetail d WHERE d.TransactionStockCountLocationID = lID AND d.Apply AND NOT d.ReadyToApply);
