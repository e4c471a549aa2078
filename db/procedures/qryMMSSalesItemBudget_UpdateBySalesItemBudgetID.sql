CREATE PROCEDURE qryMMSSalesItemBudget_UpdateBySalesItemBudgetID(IN salesItemBudgetID BIGINT, IN entityID BIGINT, IN budgetDate DATETIME, IN salesItemID BIGINT,
  IN budgetAmount DECIMAL(19,4), IN budgetQuantity DECIMAL(19,4))
  UPDATE SalesItemBudget b SET b.EntityID = entityID, b.`Date` = budgetDate, b.SalesItemID = salesItemID, b.BudgetAmount = budgetAmount, b.BudgetQuantity = budgetQuantity
  WHERE b.SalesItemBudgetID = salesItemBudgetID;
