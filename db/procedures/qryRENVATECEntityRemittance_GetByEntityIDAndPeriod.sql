CREATE PROCEDURE qryRENVATECEntityRemittance_GetByEntityIDAndPeriod(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT r.* FROM EntityRemittance r WHERE r.EntityID = entityID AND r.StartDate = startDate AND r.EndDate = endDate;
