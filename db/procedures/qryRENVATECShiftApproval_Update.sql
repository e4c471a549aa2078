DROP PROCEDURE IF EXISTS qryRENVATECShiftApproval_Update;
CREATE PROCEDURE qryRENVATECShiftApproval_Update(IN shiftApprovalID BIGINT, IN entityID BIGINT, IN userID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN jobID BIGINT,
  IN status INT, IN authorised BOOLEAN, IN authorisedByUserID BIGINT, IN updateAuthorise BOOLEAN)
-- the authorisation (and who gave it) changes only when updateAuthorise is set
UPDATE ShiftApproval x SET x.EntityID = entityID, x.UserID = userID, x.StartTime = startTime, x.EndTime = endTime, x.JobID = jobID, x.Status = status,
  x.Authorised = IF(updateAuthorise, authorised, x.Authorised), x.AuthorisedByUserID = IF(updateAuthorise, authorisedByUserID, x.AuthorisedByUserID)
WHERE x.ShiftApprovalID = shiftApprovalID;
