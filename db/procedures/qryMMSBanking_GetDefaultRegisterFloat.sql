CREATE PROCEDURE qryMMSBanking_GetDefaultRegisterFloat(IN entityID BIGINT)
SELECT f.DefaultRegisterFloat, f.EntityID FROM EntityFloat f WHERE f.EntityID = entityID;
