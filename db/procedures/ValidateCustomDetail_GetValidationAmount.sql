DROP PROCEDURE IF EXISTS ValidateCustomDetail_GetValidationAmount;
CREATE PROCEDURE ValidateCustomDetail_GetValidationAmount(IN ValidationCode VARCHAR(50), IN Code VARCHAR(50), IN EntityID BIGINT, IN DayOpen DATETIME, IN DayClose DATETIME)
-- a custom code totals the day's sales items of that type
SELECT IFNULL(SUM(i.Sales_Incl_GST), 0) AS Amount, IFNULL(SUM(i.Quantity), 0) AS Quantity
FROM TransactionSalesItem i WHERE i.SalesItemType = IFNULL(NULLIF(ValidationCode, ''), Code) AND i.EntityID = EntityID AND i.TransactionTime >= DayOpen AND i.TransactionTime < DayClose;
