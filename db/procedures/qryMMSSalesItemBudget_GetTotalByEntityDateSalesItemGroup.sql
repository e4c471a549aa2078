-- the totals of the store's sales-item budgets of the day, of the group (every group for 0) and matching the text (all when empty), with the last-year day's
CREATE PROCEDURE qryMMSSalesItemBudget_GetTotalByEntityDateSalesItemGroup(IN entityID BIGINT, IN selectedDate DATETIME, IN lastYearDate DATETIME, IN salesItemGroupID BIGINT, IN salesItemMatching VARCHAR(255))
  SELECT entityID AS EntityID, selectedDate AS `Date`, salesItemGroupID AS SalesItemGroupID, IFNULL(SUM(b.BudgetAmount), 0) AS BudgetAmount, IFNULL(SUM(b.BudgetQuantity), 0) AS BudgetQuantity,
    IFNULL(SUM(ly.BudgetAmount), 0) AS LastYearBudgetAmount, IFNULL(SUM(ly.BudgetQuantity), 0) AS LastYearBudgetQuantity
  FROM SalesItemBudget b JOIN SalesItem s ON s.SalesItemID = b.SalesItemID
  LEFT JOIN SalesItemBudget ly ON ly.EntityID = b.EntityID AND ly.SalesItemID = b.SalesItemID AND ly.`Date` = lastYearDate
  WHERE b.EntityID = entityID AND b.`Date` = selectedDate AND (salesItemGroupID = 0 OR s.GroupID = salesItemGroupID)
    AND (IFNULL(salesItemMatching, '') = '' OR s.ItemCode LIKE CONCAT('%', salesItemMatching, '%') OR s.Description LIKE CONCAT('%', salesItemMatching, '%'));
