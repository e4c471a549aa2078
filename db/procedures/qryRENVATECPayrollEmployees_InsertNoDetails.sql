DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_InsertNoDetails;
DELIMITER //
CREATE PROCEDURE qryRENVATECPayrollEmployees_InsertNoDetails(IN companyID VARCHAR(255), IN divisionID VARCHAR(255), IN departmentID VARCHAR(255), IN employeeID VARCHAR(255), IN employeeName VARCHAR(255))
BEGIN
  INSERT INTO PayrollEmployees (CompanyID, DivisionID, DepartmentID, EmployeeNumber, EmployeeName, ActiveYN) VALUES (companyID, divisionID, departmentID, employeeID, employeeName, 'Y');
  UPDATE PayrollEmployees p SET p.EmployeeID = p.SystemEmployeeID WHERE p.SystemEmployeeID = LAST_INSERT_ID();
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
