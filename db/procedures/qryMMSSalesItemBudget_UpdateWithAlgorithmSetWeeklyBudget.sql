-- each budget day from minDate to maxDate within the period shares the set amount among the group's items (every item for group 0),
-- in proportion with their budget quantities ('Quantity') or else equally; onlyWhereZero leaves items that have an amount alone
CREATE PROCEDURE qryMMSSalesItemBudget_UpdateWithAlgorithmSetWeeklyBudget(IN entityID BIGINT, IN groupID BIGINT, IN iPeriodBegin_dt DATETIME, IN iPeriodEnd_dt DATETIME,
  IN inProportionWith VARCHAR(50), IN setAmount DECIMAL(19,4), IN minDate DATETIME, IN maxDate DATETIME, IN onlyWhereZero BOOLEAN)
  UPDATE SalesItemBudget b
  JOIN (SELECT x.SalesItemBudgetID, IF(inProportionWith = 'Quantity', x.BudgetQuantity, 1) AS Weight,
               SUM(IF(inProportionWith = 'Quantity', x.BudgetQuantity, 1)) OVER (PARTITION BY x.`Date`) AS TotalWeight
        FROM SalesItemBudget x JOIN SalesItem s ON s.SalesItemID = x.SalesItemID
        WHERE x.EntityID = entityID AND (groupID = 0 OR s.GroupID = groupID) AND x.`Date` BETWEEN iPeriodBegin_dt AND iPeriodEnd_dt
          AND x.`Date` BETWEEN minDate AND maxDate AND (NOT onlyWhereZero OR x.BudgetAmount = 0)) w ON w.SalesItemBudgetID = b.SalesItemBudgetID
  SET b.BudgetAmount = IF(w.TotalWeight = 0, 0, ROUND(setAmount * w.Weight / w.TotalWeight, 4));
