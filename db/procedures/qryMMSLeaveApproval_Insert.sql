DROP PROCEDURE IF EXISTS qryMMSLeaveApproval_Insert;
CREATE PROCEDURE qryMMSLeaveApproval_Insert(IN entityID BIGINT, IN userID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN leaveType VARCHAR(255), IN reason VARCHAR(255), IN status VARCHAR(255), IN authorised VARCHAR(255), IN authorisedByUserID BIGINT, IN labourLeaveID BIGINT, IN leaveApprovalID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO LeaveApproval (EntityID, UserID, StartDate, EndDate, LeaveType, Reason, Status, Authorised, AuthorisedByUserID, LabourLeaveID, LeaveApprovalID) VALUES (entityID, userID, startDate, endDate, leaveType, reason, status, authorised, authorisedByUserID, labourLeaveID, NULLIF(leaveApprovalID, 0));
