CREATE PROCEDURE qryMMSReferenceData_ListAbsenceReasons()
SELECT a.AbsenceReasonID AS Value, a.AbsenceReason AS Name FROM AbsenceReason a ORDER BY a.AbsenceReason;
