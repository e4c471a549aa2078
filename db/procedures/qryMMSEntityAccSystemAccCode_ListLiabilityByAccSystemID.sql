CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListLiabilityByAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccCategory = 'Liability' ORDER BY c.AccNumber, c.AccCode;
