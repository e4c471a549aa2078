CREATE PROCEDURE qryMMSEntityMxModules_ListByEntityID(IN entityID BIGINT)
SELECT e.EntityID, e.MxModuleID, e.CloseType FROM EntityMxModule e WHERE e.EntityID = entityID ORDER BY e.MxModuleID;
