CREATE PROCEDURE qryRENVATECIposProductsEntity_UpdateBySalesItemIDEntityIds(IN salesItemId BIGINT, IN splitIds TEXT, IN active BOOLEAN)
-- splitIds: the stores' ids separated by commas; each store gets the sales item's row, with this flag
INSERT INTO IposProductsEntity (SalesItemID, EntityID, Active)
SELECT salesItemId, e.EntityID, active FROM Entity e WHERE FIND_IN_SET(e.EntityID, REPLACE(splitIds, ' ', '')) > 0
ON DUPLICATE KEY UPDATE Active = VALUES(Active);
