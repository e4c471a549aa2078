DELIMITER //
CREATE PROCEDURE BulkInsertTransactionSalesItem(IN Reader INT, INOUT nextID BIGINT)
BEGIN
  -- Reader: the rows as read from TransactionSalesItem, column for column (the stand-in's temporary table); each gets a new id
  UPDATE Reader SET c1 = NULL;
  INSERT INTO TransactionSalesItem SELECT * FROM Reader;
  SET nextID = LAST_INSERT_ID();
END//
DELIMITER ;
