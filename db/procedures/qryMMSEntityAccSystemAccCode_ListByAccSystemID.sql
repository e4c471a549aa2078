CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListByAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID ORDER BY c.AccCategory, c.AccNumber, c.AccCode;
