CREATE PROCEDURE qryMMSEntityMxModule_Get(IN entityID BIGINT, IN mxModuleID INT)
SELECT e.EntityID, e.MxModuleID, e.CloseType FROM EntityMxModule e WHERE e.EntityID = entityID AND e.MxModuleID = mxModuleID;
