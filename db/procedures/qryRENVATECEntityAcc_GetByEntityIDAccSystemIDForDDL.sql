CREATE PROCEDURE qryRENVATECEntityAcc_GetByEntityIDAccSystemIDForDDL(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.EntityAccSystemAccCodeID, c.AccCode, CONCAT(c.AccNumber, ' - ', c.AccCode) AS AccDescription FROM EntityAccSystemAccCode c
WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID ORDER BY c.AccNumber, c.AccCode;
