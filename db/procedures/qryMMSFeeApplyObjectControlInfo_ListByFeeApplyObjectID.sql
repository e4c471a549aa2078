CREATE PROCEDURE qryMMSFeeApplyObjectControlInfo_ListByFeeApplyObjectID(IN feeApplyObjectId BIGINT)
SELECT c.* FROM FeeApplyObjectControlInfo c WHERE c.FeeApplyObjectID = feeApplyObjectId ORDER BY c.ControlInfoID;
