DELIMITER //
CREATE PROCEDURE qryINTPayrollEmployeesPassword_InsertUpdate(IN companyID VARCHAR(50), IN divisionID VARCHAR(50), IN departmentID VARCHAR(50), IN employeeID VARCHAR(50), IN employeePassword VARCHAR(100))
BEGIN
  IF EXISTS (SELECT 1 FROM PayrollEmployeesPassword p WHERE p.CompanyID = companyID AND p.DivisionID = divisionID AND p.DepartmentID = departmentID AND p.EmployeeID = employeeID) THEN
    UPDATE PayrollEmployeesPassword p SET p.EmployeePassword = employeePassword
    WHERE p.CompanyID = companyID AND p.DivisionID = divisionID AND p.DepartmentID = departmentID AND p.EmployeeID = employeeID;
  ELSE
    INSERT INTO PayrollEmployeesPassword (CompanyID, DivisionID, DepartmentID, EmployeeID, EmployeePassword) VALUES (companyID, divisionID, departmentID, employeeID, employeePassword);
  END IF;
  SELECT COUNT(*) FROM PayrollEmployeesPassword p WHERE p.CompanyID = companyID AND p.DivisionID = divisionID AND p.DepartmentID = departmentID AND p.EmployeeID = employeeID AND p.EmployeePassword = employeePassword;
END//
DELIMITER ;
