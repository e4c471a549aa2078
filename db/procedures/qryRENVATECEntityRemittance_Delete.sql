CREATE PROCEDURE qryRENVATECEntityRemittance_Delete(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
DELETE r FROM EntityRemittance r WHERE r.EntityID = entityID AND r.StartDate = startDate AND r.EndDate = endDate;
