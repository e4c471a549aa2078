DROP PROCEDURE IF EXISTS ValidationDetail_GetByValidationID;
CREATE PROCEDURE ValidationDetail_GetByValidationID(IN validationID BIGINT)
SELECT d.ValidationDetailID, d.ValidationID, d.ValidationDetailTypeID, t.Code, t.ValidationCode, t.Visible, d.ExpectedAmount, d.ExpectedQuantity, d.Amount, d.Quantity, d.Status
FROM ValidationDetail d JOIN ValidationDetailType t ON t.ValidationDetailTypeID = d.ValidationDetailTypeID
WHERE d.ValidationID = validationID ORDER BY d.ValidationDetailID;
