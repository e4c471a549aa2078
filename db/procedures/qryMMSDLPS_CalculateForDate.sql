DELIMITER //
-- The store's production levels of the business day: in each interval, each sales item's adjusted
-- forecast rounded up to whole units; Notify marks the rows for the displays when events are raised.
CREATE PROCEDURE qryMMSDLPS_CalculateForDate(IN entityId BIGINT, IN businessDate DATETIME, IN raiseEvents BOOLEAN)
BEGIN
  DELETE p FROM DLPSProduction p WHERE p.EntityID = entityId AND p.BusinessDate = DATE(businessDate);
  INSERT INTO DLPSProduction (EntityID, BusinessDate, IntervalStart, SalesItemID, Quantity, Notify, CalculatedDate)
  SELECT c.EntityID, DATE(businessDate), c.IntervalStart, c.SalesItemID, CEILING(c.AdjustedForecastQuantity), raiseEvents, NOW() FROM ForecastingCache c
  WHERE c.EntityID = entityId AND c.SalesItemID <> 0 AND c.IntervalStart >= DATE(businessDate) AND c.IntervalStart < DATE(businessDate) + INTERVAL 1 DAY;
END//
DELIMITER ;
