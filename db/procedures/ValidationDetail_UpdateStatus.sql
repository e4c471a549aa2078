DROP PROCEDURE IF EXISTS ValidationDetail_UpdateStatus;
CREATE PROCEDURE ValidationDetail_UpdateStatus(IN validationID BIGINT, IN status INT)
UPDATE ValidationDetail d SET d.Status = status WHERE d.ValidationID = validationID;
