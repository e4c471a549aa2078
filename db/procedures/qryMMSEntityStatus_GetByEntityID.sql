CREATE PROCEDURE qryMMSEntityStatus_GetByEntityID(IN entityID BIGINT)
SELECT s.EntityID, e.Entity, e.StoreNumber, s.Status, s.sFiscalYear, s.PeriodNo FROM EntityStatus s LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.EntityID = entityID;
