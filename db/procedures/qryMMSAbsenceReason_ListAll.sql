DROP PROCEDURE IF EXISTS qryMMSAbsenceReason_ListAll;
CREATE PROCEDURE qryMMSAbsenceReason_ListAll()
SELECT a.AbsenceReasonID, a.AbsenceReason FROM AbsenceReason a ORDER BY a.AbsenceReason;
