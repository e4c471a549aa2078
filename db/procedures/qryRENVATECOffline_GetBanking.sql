DELIMITER //
CREATE PROCEDURE qryRENVATECOffline_GetBanking(IN bankingID BIGINT)
BEGIN
  -- the banking for the mobile client, then its transactions
  SELECT b.* FROM Banking b WHERE b.BankingID = bankingID;
  SELECT t.* FROM BankingTransaction t WHERE t.BankingID = bankingID ORDER BY t.TransactionDate, t.BankingTransactionID;
END//
DELIMITER ;
