DROP PROCEDURE IF EXISTS qryMMSValidation_ListAllReadyToRun;
CREATE PROCEDURE qryMMSValidation_ListAllReadyToRun(IN entityID BIGINT, IN businessDay DATETIME, IN validationType INT)
SELECT v.ValidationID, v.EntityID, v.TransactionDate, v.BusinessDay, v.ClerkID, v.ValidationType FROM Validation v
WHERE v.Status = validationType AND v.BusinessDay = DATE(businessDay) AND (entityID = 0 OR v.EntityID = entityID)
ORDER BY v.ValidationID;
