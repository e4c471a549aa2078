DELIMITER //
-- The store's production levels of one interval of the business day (interval: its start, in hours
-- from the day's start), as qryMMSDLPS_CalculateForDate works them out for the whole day.
CREATE PROCEDURE qryMMSDLPS_Calculate(IN entityId BIGINT, IN businessDate DATETIME, IN `interval` DOUBLE, IN raiseEvents BOOLEAN)
BEGIN
  DECLARE startTime DATETIME DEFAULT DATE(businessDate) + INTERVAL ROUND(`interval` * 60) MINUTE;
  DELETE p FROM DLPSProduction p WHERE p.EntityID = entityId AND p.IntervalStart = startTime;
  INSERT INTO DLPSProduction (EntityID, BusinessDate, IntervalStart, SalesItemID, Quantity, Notify, CalculatedDate)
  SELECT c.EntityID, DATE(businessDate), c.IntervalStart, c.SalesItemID, CEILING(c.AdjustedForecastQuantity), raiseEvents, NOW() FROM ForecastingCache c
  WHERE c.EntityID = entityId AND c.SalesItemID <> 0 AND c.IntervalStart = startTime;
END//
DELIMITER ;
