CREATE PROCEDURE qryRENVATECEntitySalesItem_UpdateInUseBySalesItemID(IN salesItemId BIGINT, IN inUse INT, IN countryCode VARCHAR(10))
UPDATE EntitySalesItem s JOIN Entity e ON e.EntityID = s.EntityID SET s.InUse = inUse
WHERE s.SalesItemID = salesItemId AND (COALESCE(countryCode, '') = '' OR e.CountryCode = countryCode);
