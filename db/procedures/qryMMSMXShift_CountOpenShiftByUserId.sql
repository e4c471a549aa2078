CREATE PROCEDURE qryMMSMXShift_CountOpenShiftByUserId(IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN cashier INT, IN userID BIGINT)
SELECT COUNT(*) FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = cashier AND s.ClerkID = userID AND s.ShiftOpen >= openDate AND s.ShiftOpen < closeDate AND (s.ShiftClose IS NULL OR s.ShiftClose >= '9999-12-31');
