DROP PROCEDURE IF EXISTS qryRENVATECShiftApproval_GetEntityIDDateRangeStatus;
CREATE PROCEDURE qryRENVATECShiftApproval_GetEntityIDDateRangeStatus(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN unauthorisedOnly BOOLEAN, IN statusHoldOnly BOOLEAN)
-- the entity's shifts to approve that start in the range; only the unauthorised ones, only those on hold (status 1), when asked
SELECT x.* FROM ShiftApproval x
WHERE x.EntityID = entityID AND x.StartTime >= startDate AND x.StartTime < endDate
  AND (NOT unauthorisedOnly OR NOT x.Authorised) AND (NOT statusHoldOnly OR x.Status = 1)
ORDER BY x.StartTime, x.UserID;
