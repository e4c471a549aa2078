DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_Insert(IN accountsLinkID BIGINT, IN directDebitDate DATETIME)
BEGIN
  INSERT INTO TransactionDirectDebitTotal (AccountsLinkID, DirectDebitDate) VALUES (accountsLinkID, directDebitDate);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
