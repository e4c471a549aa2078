DROP PROCEDURE IF EXISTS qryMMSUser_UpdateFromImport;
DELIMITER //
CREATE PROCEDURE qryMMSUser_UpdateFromImport(IN userID BIGINT, IN entityID BIGINT, IN employeeNumber VARCHAR(50), IN firstName VARCHAR(100), IN lastName VARCHAR(100), IN countryID BIGINT, IN posID BIGINT)
BEGIN
  UPDATE Users u SET u.EntityID = entityID, u.EmployeeNumber = employeeNumber, u.FirstName = firstName, u.LastName = lastName,
    u.DisplayName = CONCAT_WS(' ', firstName, lastName), u.CountryID = NULLIF(countryID, 0)
  WHERE u.UserID = userID;
  IF posID > 0 THEN
    REPLACE INTO EmployeePOSId (EmployeeId, EntityID, POSIdName) SELECT u.EmployeeID, entityID, posID FROM Users u WHERE u.UserID = userID;
  END IF;
END//
DELIMITER ;
