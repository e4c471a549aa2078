DROP PROCEDURE IF EXISTS qryMMSLeaveApproval_Update;
CREATE PROCEDURE qryMMSLeaveApproval_Update(IN leaveApprovalID BIGINT, IN entityID BIGINT, IN userID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN leaveType VARCHAR(255),
  IN reason VARCHAR(255), IN status VARCHAR(255), IN authorised VARCHAR(255), IN authorisedByUserID BIGINT, IN updateAuthorise VARCHAR(10))
-- the authorisation (and who gave it) changes only when updateAuthorise is set
UPDATE LeaveApproval x SET x.EntityID = entityID, x.UserID = userID, x.StartDate = startDate, x.EndDate = endDate, x.LeaveType = leaveType, x.Reason = reason, x.Status = status,
  x.Authorised = IF(updateAuthorise IN ('1', 'True', 'Y'), authorised, x.Authorised),
  x.AuthorisedByUserID = IF(updateAuthorise IN ('1', 'True', 'Y'), authorisedByUserID, x.AuthorisedByUserID)
WHERE x.LeaveApprovalID = leaveApprovalID;
