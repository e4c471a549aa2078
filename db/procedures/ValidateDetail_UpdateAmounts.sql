CREATE PROCEDURE ValidateDetail_UpdateAmounts(IN ValidationDetailID BIGINT, IN Amount DECIMAL(19,4), IN Quantity DECIMAL(19,4), IN Status INT)
-- the detail's amounts as the store's own records give them, and its status against what the POS expects
UPDATE ValidationDetail d SET d.Amount = Amount, d.Quantity = Quantity, d.Status = Status WHERE d.ValidationDetailID = ValidationDetailID;
