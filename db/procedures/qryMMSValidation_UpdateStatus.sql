DROP PROCEDURE IF EXISTS qryMMSValidation_UpdateStatus;
CREATE PROCEDURE qryMMSValidation_UpdateStatus(IN validationID BIGINT, IN status INT, IN notes TEXT, IN userID BIGINT, IN updateDate DATETIME)
UPDATE Validation v SET v.Status = status, v.Notes = notes, v.UpdatedBy = userID, v.UpdateDate = updateDate WHERE v.ValidationID = validationID;
