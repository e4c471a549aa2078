DROP PROCEDURE IF EXISTS qryMMSLeaveApproval_Delete;
CREATE PROCEDURE qryMMSLeaveApproval_Delete(IN leaveApprovalID BIGINT)
DELETE FROM LeaveApproval WHERE LeaveApproval.LeaveApprovalID = leaveApprovalID;
