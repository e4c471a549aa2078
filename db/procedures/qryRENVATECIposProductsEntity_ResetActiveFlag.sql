CREATE PROCEDURE qryRENVATECIposProductsEntity_ResetActiveFlag(IN salesItemID BIGINT, IN splitIds TEXT)
-- the sales item stays active only at the stores named
UPDATE IposProductsEntity e SET e.Active = (FIND_IN_SET(e.EntityID, REPLACE(splitIds, ' ', '')) > 0) WHERE e.SalesItemID = salesItemID;
