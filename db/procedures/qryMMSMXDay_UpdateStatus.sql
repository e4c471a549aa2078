CREATE PROCEDURE qryMMSMXDay_UpdateStatus(IN mXDayID BIGINT, IN status INT)
UPDATE MXDay d SET d.Status = status WHERE d.MXDayID = mXDayID;
