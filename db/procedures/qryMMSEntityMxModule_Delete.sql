CREATE PROCEDURE qryMMSEntityMxModule_Delete(IN entityID BIGINT, IN mxModuleID INT)
DELETE e FROM EntityMxModule e WHERE e.EntityID = entityID AND e.MxModuleID = mxModuleID;
