DROP PROCEDURE IF EXISTS ValidationDetail_Insert;
DELIMITER //
CREATE PROCEDURE ValidationDetail_Insert(IN validationDetailID BIGINT, IN validationID BIGINT, IN validationDetailTypeID BIGINT, IN expectedAmount DECIMAL(19,4), IN expectedQuantity DECIMAL(19,4), IN amount DECIMAL(19,4), IN quantity DECIMAL(19,4), IN status INT)
BEGIN
  INSERT INTO ValidationDetail (ValidationDetailID, ValidationID, ValidationDetailTypeID, ExpectedAmount, ExpectedQuantity, Amount, Quantity, Status)
  VALUES (validationDetailID, validationID, validationDetailTypeID, expectedAmount, expectedQuantity, amount, quantity, status);
  SELECT IFNULL(validationDetailID, LAST_INSERT_ID());
END//
DELIMITER ;
