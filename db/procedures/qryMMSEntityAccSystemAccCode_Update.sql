CREATE PROCEDURE qryMMSEntityAccSystemAccCode_Update(IN entityAccSystemAccCodeID BIGINT, IN accCode VARCHAR(50), IN accNumber BIGINT, IN accCategory VARCHAR(50), IN accClass VARCHAR(50))
UPDATE EntityAccSystemAccCode c SET c.AccCode = accCode, c.AccNumber = accNumber, c.AccCategory = accCategory, c.AccClass = accClass WHERE c.EntityAccSystemAccCodeID = entityAccSystemAccCodeID;
