DROP PROCEDURE IF EXISTS qryMMSLeaveApproval_GetEntityIDDateRangeStatus;
CREATE PROCEDURE qryMMSLeaveApproval_GetEntityIDDateRangeStatus(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN unauthorisedOnly BOOLEAN, IN statusHoldOnly BOOLEAN)
-- the entity's leave overlapping the range; only the unauthorised ones, only those on hold, when asked
SELECT x.* FROM LeaveApproval x
WHERE x.EntityID = entityID AND x.StartDate <= endDate AND x.EndDate >= startDate
  AND (NOT unauthorisedOnly OR IFNULL(x.Authorised, '') NOT IN ('1', 'True', 'Y'))
  AND (NOT statusHoldOnly OR x.Status = 'Hold')
ORDER BY x.StartDate, x.UserID;
