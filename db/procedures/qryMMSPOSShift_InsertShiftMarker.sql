DELIMITER //
CREATE PROCEDURE qryMMSPOSShift_InsertShiftMarker(IN posType VARCHAR(20), IN entityID BIGINT, IN registerID INT, IN clerkID INT, IN clerkName VARCHAR(100), IN openDate DATETIME, IN closeDate DATETIME, IN currentDay INT, IN currentShift INT)
BEGIN
  INSERT INTO POSShift (POSType, EntityID, RegisterID, ClerkID, ClerkName, OpenDate, CloseDate, CurrentDay, CurrentShift, MarkerType)
  VALUES (posType, entityID, registerID, clerkID, clerkName, openDate, closeDate, currentDay, currentShift, 2);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
