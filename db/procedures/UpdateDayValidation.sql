CREATE PROCEDURE UpdateDayValidation(IN entityID BIGINT, IN businessDay DATETIME, IN validationType SMALLINT, IN transactionDate DATETIME, IN status SMALLINT)
UPDATE Validation v SET v.TransactionDate = transactionDate, v.Status = status, v.UpdateDate = NOW()
WHERE v.EntityID = entityID AND v.BusinessDay = DATE(businessDay) AND v.ValidationType = validationType;
