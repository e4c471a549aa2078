CREATE PROCEDURE qryMMSMXShift_DeleteCashierOpenShifts(IN entityID BIGINT, IN dayOpen DATETIME, IN dayClose DATETIME, IN clerkID INT, IN clerkName VARCHAR(100))
DELETE s FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = 0 AND s.ClerkID = clerkID AND s.ClerkName = clerkName
  AND s.ShiftOpen >= dayOpen AND s.ShiftOpen < dayClose AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31');
