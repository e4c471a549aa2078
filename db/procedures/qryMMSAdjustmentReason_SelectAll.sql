CREATE PROCEDURE qryMMSAdjustmentReason_SelectAll()
SELECT r.AdjustmentReasonID, r.AdjustmentReason FROM AdjustmentReason r ORDER BY r.AdjustmentReason;
