CREATE PROCEDURE Validate_UpdateStatus(IN validationID BIGINT, IN calculatedStatus INT)
UPDATE Validation v SET v.Status = calculatedStatus, v.UpdateDate = NOW() WHERE v.ValidationID = validationID;
