CREATE PROCEDURE qryMMSReferenceData_ListAdjustmentReasons()
SELECT r.AdjustmentReasonID AS Value, r.AdjustmentReason AS Name FROM AdjustmentReason r ORDER BY r.AdjustmentReason;
