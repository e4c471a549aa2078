-- a budget row of the store and day for each sales item of the store that has none
CREATE PROCEDURE qryMMSSalesItemBudget_InsertAll(IN entityID BIGINT, IN budgetDate DATETIME)
  INSERT IGNORE INTO SalesItemBudget (EntityID, `Date`, SalesItemID)
  SELECT entityID, budgetDate, e.SalesItemID FROM EntitySalesItem e WHERE e.EntityID = entityID ORDER BY e.SalesItemID;
