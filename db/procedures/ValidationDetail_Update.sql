DROP PROCEDURE IF EXISTS ValidationDetail_Update;
CREATE PROCEDURE ValidationDetail_Update(IN validationDetailID BIGINT, IN validationID BIGINT, IN validationDetailTypeID BIGINT, IN expectedAmount DECIMAL(19,4), IN expectedQuantity DECIMAL(19,4), IN amount DECIMAL(19,4), IN quantity DECIMAL(19,4), IN status INT)
UPDATE ValidationDetail d SET d.ValidationID = validationID, d.ValidationDetailTypeID = validationDetailTypeID, d.ExpectedAmount = expectedAmount, d.ExpectedQuantity = expectedQuantity,
  d.Amount = amount, d.Quantity = quantity, d.Status = status WHERE d.ValidationDetailID = validationDetailID;
