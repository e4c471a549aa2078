CREATE PROCEDURE qryMMSMXShift_ListOpenShiftsForDay(IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN cashier INT, IN useBusinessDayLogic BOOLEAN)
SELECT s.* FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = cashier AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31')
  AND IF(useBusinessDayLogic, DATE(s.BusinessDay) = DATE(openDate), s.ShiftOpen >= openDate AND s.ShiftOpen < closeDate) ORDER BY s.ShiftOpen;
