DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_Delete(IN id BIGINT)
BEGIN
  DELETE d FROM TransactionDirectDebitDetail d WHERE d.TransactionDirectDebitTotalID = id;
  DELETE t FROM TransactionDirectDebitTotal t WHERE t.TransactionDirectDebitTotalID = id;
END//
DELIMITER ;
