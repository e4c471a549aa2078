CREATE PROCEDURE qryRENVATECEntityRemittance_GetLastKnownPeriodByEntityID(IN entityID BIGINT)
SELECT r.* FROM EntityRemittance r WHERE r.EntityID = entityID ORDER BY r.EndDate DESC LIMIT 1;
