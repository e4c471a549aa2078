DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetCashCounts(IN cashCountID BIGINT)
BEGIN
  -- the count for the mobile client, then its denominations
  SELECT c.* FROM TransactionCashCount c WHERE c.TransactionCashCountID = cashCountID;
  SELECT d.* FROM TransactionCashCountDetail d WHERE d.TransactionCashCountID = cashCountID ORDER BY d.TransactionCashCountDetailID;
END//
DELIMITER ;
