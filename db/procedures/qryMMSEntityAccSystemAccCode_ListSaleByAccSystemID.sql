CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListSaleByAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccCategory = 'Sale' ORDER BY c.AccNumber, c.AccCode;
