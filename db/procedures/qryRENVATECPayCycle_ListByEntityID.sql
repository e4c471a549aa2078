CREATE PROCEDURE qryRENVATECPayCycle_ListByEntityID(IN entityID BIGINT)
SELECT c.StartDate, c.EndDate FROM PayCycle c WHERE c.EntityID = entityID ORDER BY c.StartDate;
