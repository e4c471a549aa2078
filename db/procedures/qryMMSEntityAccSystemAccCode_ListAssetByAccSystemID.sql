CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListAssetByAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccCategory = 'Asset' ORDER BY c.AccNumber, c.AccCode;
