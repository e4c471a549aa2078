CREATE PROCEDURE GetDayValidation(IN entityID BIGINT, IN businessDay DATETIME, IN validationType SMALLINT)
SELECT v.* FROM Validation v WHERE v.EntityID = entityID AND v.BusinessDay = DATE(businessDay) AND v.ValidationType = validationType ORDER BY v.ValidationID;
