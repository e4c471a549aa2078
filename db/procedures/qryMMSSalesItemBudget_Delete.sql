CREATE PROCEDURE qryMMSSalesItemBudget_Delete(IN salesItemBudgetID BIGINT)
  DELETE b FROM SalesItemBudget b WHERE b.SalesItemBudgetID = salesItemBudgetID;
