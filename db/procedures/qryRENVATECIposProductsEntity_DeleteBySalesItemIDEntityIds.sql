CREATE PROCEDURE qryRENVATECIposProductsEntity_DeleteBySalesItemIDEntityIds(IN salesItemID BIGINT, IN splitIds TEXT)
DELETE e FROM IposProductsEntity e WHERE e.SalesItemID = salesItemID AND FIND_IN_SET(e.EntityID, REPLACE(splitIds, ' ', '')) > 0;
