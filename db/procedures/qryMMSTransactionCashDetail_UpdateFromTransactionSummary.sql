-- each day of the range with transaction summaries gives the store's cash detail of the day its customer count and tax (the detail added when missing)
DELIMITER //
CREATE PROCEDURE qryMMSTransactionCashDetail_UpdateFromTransactionSummary(IN startDateInclusive DATETIME, IN endDateExclusive DATETIME, IN entityId BIGINT)
BEGIN
  CREATE TEMPORARY TABLE summed AS
    SELECT DATE(s.TransactionDate) AS TransactionDate, MAX(s.FiscalYear) AS FiscalYear, IFNULL(SUM(s.CustomerCount), 0) AS CustomerCount, IFNULL(SUM(s.Tax), 0) AS Tax
    FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= startDateInclusive AND s.TransactionDate < endDateExclusive GROUP BY DATE(s.TransactionDate);
  UPDATE TransactionCashDetail d JOIN summed m ON m.TransactionDate = d.TransactionDate SET d.CustomerCount = m.CustomerCount, d.GST_Amount = m.Tax WHERE d.EntityID = entityId;
  INSERT INTO TransactionCashDetail (EntityID, TransactionDate, FiscalYear, CustomerCount, GST_Amount)
    SELECT entityId, m.TransactionDate, m.FiscalYear, m.CustomerCount, m.Tax FROM summed m
    WHERE NOT EXISTS (SELECT 1 FROM TransactionCashDetail d WHERE d.EntityID = entityId AND d.TransactionDate = m.TransactionDate);
  DROP TEMPORARY TABLE summed;
END//
DELIMITER ;
