CREATE PROCEDURE qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemID(IN entityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccCategory = 'Purchase' ORDER BY c.AccNumber, c.AccCode;
