CREATE PROCEDURE qryMMSMXShift_ByEntityIDByClerkIDByShiftClose(IN entityID BIGINT, IN clerkID BIGINT, IN shiftClose DATETIME)
SELECT s.* FROM MXShift s WHERE s.EntityID = entityID AND s.ClerkID = clerkID AND s.ShiftClose = shiftClose ORDER BY s.ShiftOpen DESC LIMIT 1;
