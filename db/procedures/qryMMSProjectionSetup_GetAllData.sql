DELIMITER //
-- The store's projection setup for the day: its rule, cookers, their cook times, the projected items, their codes and their intervals.
CREATE PROCEDURE qryMMSProjectionSetup_GetAllData(IN dt DATETIME, IN entityid BIGINT)
BEGIN
  SELECT r.ForecastingRuleID, r.Name, r.`Interval`, r.Weeks FROM ForecastingRuleEntity re JOIN ForecastingRule r ON r.ForecastingRuleID = re.ForecastingRuleID WHERE re.EntityID = entityid;
  SELECT a.CookerAllocationID, a.CookerName, a.Position, a.Flavour FROM CookerAllocation a WHERE a.EntityID = entityid ORDER BY a.CookerName;
  SELECT d.CookerName, d.ItemID, d.CookTime, d.Capacity FROM CookerDefinition d JOIN CookerAllocation a ON a.CookerName = d.CookerName WHERE a.EntityID = entityid ORDER BY d.CookerName, d.ItemID;
  SELECT DISTINCT c.SalesItemID, c.ItemID FROM ForecastingCache c WHERE c.EntityID = entityid AND DATE(c.IntervalStart) = DATE(dt) ORDER BY c.SalesItemID, c.ItemID;
  SELECT DISTINCT s.SalesItemID, s.ItemCode FROM ForecastingCache c JOIN SalesItem s ON s.SalesItemID = c.SalesItemID WHERE c.EntityID = entityid AND DATE(c.IntervalStart) = DATE(dt) ORDER BY s.SalesItemID;
  SELECT c.IntervalStart, c.SalesItemID, c.ItemID, c.AdjustedForecastAmount, c.AdjustedForecastQuantity FROM ForecastingCache c WHERE c.EntityID = entityid AND DATE(c.IntervalStart) = DATE(dt) ORDER BY c.IntervalStart, c.SalesItemID, c.ItemID;
END//
DELIMITER ;
