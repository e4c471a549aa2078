DROP PROCEDURE IF EXISTS qryRENVATECShiftApproval_Delete;
CREATE PROCEDURE qryRENVATECShiftApproval_Delete(IN shiftApprovalID BIGINT)
DELETE FROM ShiftApproval WHERE ShiftApproval.ShiftApprovalID = shiftApprovalID;
