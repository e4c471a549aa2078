-- 1 when the store has a budget row for the item on the day, else 0
CREATE PROCEDURE qryMMSSalesItemBudget_CheckSalesItemExists(IN entityID BIGINT, IN salesItemID BIGINT, IN selectedDate DATETIME)
  SELECT CAST(EXISTS (SELECT 1 FROM SalesItemBudget b WHERE b.EntityID = entityID AND b.SalesItemID = salesItemID AND b.`Date` = selectedDate) AS SIGNED);
