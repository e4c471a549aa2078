CREATE PROCEDURE qryMMSMXShift_CheckForDuplicateShift(IN entityID BIGINT, IN clerkID INT, IN shiftNumber BIGINT, IN shiftOpen DATETIME)
SELECT COUNT(*) FROM MXShift s WHERE s.EntityID = entityID AND s.ClerkID = clerkID AND s.ShiftNumber = shiftNumber AND s.ShiftOpen = shiftOpen;
