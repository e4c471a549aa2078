CREATE PROCEDURE qryMMSPOSShift_UpdateCloseDateByPOSShiftID(IN id BIGINT, IN closeDate DATETIME)
UPDATE POSShift s SET s.CloseDate = closeDate WHERE s.POSShiftID = id;
