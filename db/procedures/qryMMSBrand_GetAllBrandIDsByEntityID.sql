CREATE PROCEDURE qryMMSBrand_GetAllBrandIDsByEntityID(IN entityID BIGINT)
SELECT eb.BrandID FROM EntityBrand eb WHERE eb.EntityID = entityID ORDER BY eb.BrandID;
