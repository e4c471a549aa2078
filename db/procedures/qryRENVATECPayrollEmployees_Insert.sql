DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECPayrollEmployees_Insert(IN entityID BIGINT, IN firstName VARCHAR(255), IN middleName VARCHAR(255), IN lastName VARCHAR(255), IN address1 VARCHAR(255), IN address2 VARCHAR(255), IN phone VARCHAR(255), IN fax VARCHAR(255), IN email VARCHAR(255), IN city VARCHAR(255), IN state VARCHAR(255), IN postCode VARCHAR(255), IN country VARCHAR(255), IN hireDate DATETIME, IN birthday DATETIME, IN employeeNumber VARCHAR(255), IN isSalary BOOLEAN, IN useSysIdForEmployeeId BOOLEAN, OUT employeeID BIGINT)
BEGIN
  -- a payroll employee of the entity; its system ID is handed back, and is its employee number when useSysIdForEmployeeId is set
  INSERT INTO PayrollEmployees (EntityID, FirstName, MiddleName, LastName, EmployeeName, EmployeeAddress1, EmployeeAddress2, EmployeePhone, EmployeeFax,
    EmployeeEmailAddress, EmployeeCity, EmployeeState, EmployeeZip, EmployeeCountry, HireDate, Birthday, EmployeeNumber, IsSalary, ActiveYN)
  VALUES (entityID, firstName, middleName, lastName, CONCAT_WS(' ', NULLIF(firstName, ''), NULLIF(middleName, ''), NULLIF(lastName, '')), address1, address2, phone, fax,
    email, city, state, postCode, country, hireDate, birthday, employeeNumber, isSalary, 'Y');
  SET employeeID = LAST_INSERT_ID();
  UPDATE PayrollEmployees p SET p.EmployeeID = employeeID, p.EmployeeNumber = IF(useSysIdForEmployeeId, CAST(employeeID AS CHAR), p.EmployeeNumber)
  WHERE p.SystemEmployeeID = employeeID;
END//
DELIMITER ;
