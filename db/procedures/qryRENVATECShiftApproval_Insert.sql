DROP PROCEDURE IF EXISTS qryRENVATECShiftApproval_Insert;
CREATE PROCEDURE qryRENVATECShiftApproval_Insert(IN entityID BIGINT, IN userID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN jobID BIGINT, IN status INT, IN authorised BOOLEAN, IN authorisedByUserID BIGINT, IN shiftApprovalID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO ShiftApproval (EntityID, UserID, StartTime, EndTime, JobID, Status, Authorised, AuthorisedByUserID, ShiftApprovalID) VALUES (entityID, userID, startTime, endTime, jobID, status, authorised, authorisedByUserID, NULLIF(shiftApprovalID, 0));
