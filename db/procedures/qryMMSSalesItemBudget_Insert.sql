-- the item's budget row of the store and day (a budget ID of 0 takes the next one)
CREATE PROCEDURE qryMMSSalesItemBudget_Insert(IN entityID BIGINT, IN budgetDate DATETIME, IN salesItemID BIGINT, IN salesItemBudgetID BIGINT)
  INSERT IGNORE INTO SalesItemBudget (SalesItemBudgetID, EntityID, `Date`, SalesItemID) VALUES (NULLIF(salesItemBudgetID, 0), entityID, budgetDate, salesItemID);
