CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetBudgetList_ByDateAndType(IN entityId BIGINT, IN lBudgetType VARCHAR(20), IN startDate DATETIME, IN endDate DATETIME)
-- lBudgetType is the name of the BudgetTypeEnum member whose value the rows store (Cost = 1)
SELECT b.TransactionBudgetDetailID, b.BudgetDate, b.Budget, b.Comment FROM TransactionBudgetDetail b
WHERE b.EntityID = entityId AND b.BudgetType = CASE lBudgetType WHEN 'Cost' THEN 1 END AND b.BudgetDate BETWEEN startDate AND endDate ORDER BY b.BudgetDate;
