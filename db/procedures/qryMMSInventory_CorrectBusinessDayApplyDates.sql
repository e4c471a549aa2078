DELIMITER //
-- The store's inventory transactions of the business day (by their day's start) take the day's open and close hours as it now stands,
-- and a time outside them moves onto the nearer edge; gives the earliest day changed, NULL when none was.
CREATE PROCEDURE qryMMSInventory_CorrectBusinessDayApplyDates(IN entityId BIGINT, IN businessDay DATETIME)
BEGIN
  DECLARE dayOpen, dayClose, earliest DATETIME;
  SELECT d.DayOpen, d.DayClose INTO dayOpen, dayClose FROM MXDay d WHERE d.EntityID = entityId AND d.CalendarDay = DATE(businessDay) ORDER BY d.DayOpen LIMIT 1;
  SELECT MIN(LEAST(t.TransactionTime, dayOpen)) INTO earliest FROM InventoryTransaction t
  WHERE t.EntityID = entityId AND DATE(t.StartDate) = DATE(businessDay)
    AND (t.TransactionTime NOT BETWEEN dayOpen AND dayClose OR NOT t.StartDate <=> dayOpen OR NOT t.EndDate <=> dayClose);
  UPDATE InventoryTransaction t SET t.TransactionTime = LEAST(GREATEST(t.TransactionTime, dayOpen), dayClose), t.StartDate = dayOpen, t.EndDate = dayClose
  WHERE t.EntityID = entityId AND DATE(t.StartDate) = DATE(businessDay) AND dayOpen IS NOT NULL
    AND (t.TransactionTime NOT BETWEEN dayOpen AND dayClose OR NOT t.StartDate <=> dayOpen OR NOT t.EndDate <=> dayClose);
  SELECT DATE(earliest);
END//
DELIMITER ;
