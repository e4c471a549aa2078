-- the store's sales-item budgets of the day, of the group (every group for 0) and matching the text (all when empty), each with its budget of the last-year day
CREATE PROCEDURE qryMMSSalesItemBudget_GetByEntityDateSalesItemGroup(IN entityID BIGINT, IN selectedDate DATETIME, IN lastYearDate DATETIME, IN salesItemGroupID BIGINT, IN salesItemMatching VARCHAR(255))
  SELECT b.SalesItemBudgetID, b.SalesItemID, b.EntityID, b.`Date`, s.GroupID AS SalesItemGroupID, b.BudgetAmount, b.BudgetQuantity, s.ItemCode, s.Description,
    ly.BudgetAmount AS LastYearBudgetAmount, ly.BudgetQuantity AS LastYearBudgetQuantity
  FROM SalesItemBudget b JOIN SalesItem s ON s.SalesItemID = b.SalesItemID
  LEFT JOIN SalesItemBudget ly ON ly.EntityID = b.EntityID AND ly.SalesItemID = b.SalesItemID AND ly.`Date` = lastYearDate
  WHERE b.EntityID = entityID AND b.`Date` = selectedDate AND (salesItemGroupID = 0 OR s.GroupID = salesItemGroupID)
    AND (IFNULL(salesItemMatching, '') = '' OR s.ItemCode LIKE CONCAT('%', salesItemMatching, '%') OR s.Description LIKE CONCAT('%', salesItemMatching, '%'))
  ORDER BY s.Description, b.SalesItemID;
