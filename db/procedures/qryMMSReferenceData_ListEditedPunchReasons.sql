CREATE PROCEDURE qryMMSReferenceData_ListEditedPunchReasons()
SELECT r.EditedPunchReasonID AS Value, r.EditedPunchReason AS Name FROM EditedPunchReason r ORDER BY r.EditedPunchReason;
