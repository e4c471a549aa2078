DELIMITER //
CREATE PROCEDURE qryMMSEntityMxModule_InsertUpdate(IN entityID BIGINT, IN mxModuleID INT, IN closeType INT)
BEGIN
  IF EXISTS (SELECT 1 FROM EntityMxModule e WHERE e.EntityID = entityID AND e.MxModuleID = mxModuleID) THEN
    UPDATE EntityMxModule e SET e.CloseType = closeType WHERE e.EntityID = entityID AND e.MxModuleID = mxModuleID;
  ELSE
    INSERT INTO EntityMxModule (EntityID, MxModuleID, CloseType) VALUES (entityID, mxModuleID, closeType);
  END IF;
END//
DELIMITER ;
