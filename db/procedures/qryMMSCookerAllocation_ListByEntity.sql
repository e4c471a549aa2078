DROP PROCEDURE IF EXISTS qryMMSCookerAllocation_ListByEntity;
CREATE PROCEDURE qryMMSCookerAllocation_ListByEntity(IN entityID BIGINT)
SELECT c.* FROM CookerAllocation c WHERE c.EntityID = entityID ORDER BY c.Position, c.CookerName;
