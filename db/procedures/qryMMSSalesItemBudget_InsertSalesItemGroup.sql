-- a budget row of the store and day for each sales item of the group that has none
CREATE PROCEDURE qryMMSSalesItemBudget_InsertSalesItemGroup(IN entityID BIGINT, IN budgetDate DATETIME, IN salesItemGroupID BIGINT)
  INSERT IGNORE INTO SalesItemBudget (EntityID, `Date`, SalesItemID)
  SELECT entityID, budgetDate, s.SalesItemID FROM SalesItem s WHERE s.GroupID = salesItemGroupID ORDER BY s.SalesItemID;
