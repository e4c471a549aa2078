CREATE PROCEDURE GetMaxPeriodCloseDateForEntity(IN entityId BIGINT)
SELECT MAX(p.CurrentOpenDay) FROM PeriodCloseMXModule p WHERE p.EntityID = entityId AND p.Status = 0;
