CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetBudgetList_ByDateAndType(IN entityId BIGINT, IN lBudgetType VARCHAR(20), IN startDate DATETIME, IN endDate DATETIME)
-- lBudgetType is the budget type's name (BudgetTypeEnum member)
SELECT b.TransactionBudgetDetailID, b.BudgetDate, b.Budget, b.Comment FROM TransactionBudgetDetail b
WHERE b.EntityID = entityId AND b.BudgetType = lBudgetType AND b.BudgetDate BETWEEN startDate AND endDate ORDER BY b.BudgetDate;
