CREATE PROCEDURE qryRENVATECEntitySalesItem_ListByEntityIDSalesItemID(IN entityID BIGINT, IN salesItemID BIGINT)
SELECT s.* FROM EntitySalesItem s WHERE s.EntityID = entityID AND s.SalesItemID = salesItemID;
