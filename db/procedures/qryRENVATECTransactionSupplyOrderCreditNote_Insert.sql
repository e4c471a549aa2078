DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_Insert(IN iTransaction_num BIGINT, IN reason VARCHAR(500), OUT lId BIGINT)
BEGIN
  INSERT INTO TransactionSupplyOrderCreditNote (iTransaction_num, Reason, CreatedDate) VALUES (iTransaction_num, reason, NOW());
  SET lId = LAST_INSERT_ID();
END//
DELIMITER ;
