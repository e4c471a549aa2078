DROP PROCEDURE IF EXISTS qryMMSUser_InsertFromImport;
DELIMITER //
CREATE PROCEDURE qryMMSUser_InsertFromImport(IN entityID BIGINT, IN employeeNumber VARCHAR(50), IN userName VARCHAR(256), IN password VARCHAR(128), IN firstName VARCHAR(100),
  IN lastName VARCHAR(100), IN countryID BIGINT, IN posID BIGINT)
BEGIN
  DECLARE newId BIGINT;
  SELECT COALESCE(MAX(u.UserID), 0) + 1 INTO newId FROM Users u;
  INSERT INTO Users (UserID, UserName, Password, FirstName, LastName, DisplayName, EntityID, EmployeeID, EmployeeNumber, CountryID)
  VALUES (newId, userName, password, firstName, lastName, CONCAT_WS(' ', firstName, lastName), entityID, newId, employeeNumber, NULLIF(countryID, 0));
  INSERT INTO EntityUser (EntityID, UserID, IsDefault) VALUES (entityID, newId, 1);
  IF posID > 0 THEN
    REPLACE INTO EmployeePOSId (EmployeeId, EntityID, POSIdName) VALUES (newId, entityID, posID);
  END IF;
  SELECT newId;
END//
DELIMITER ;
