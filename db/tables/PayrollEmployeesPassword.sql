CREATE TABLE PayrollEmployeesPassword (
  CompanyID VARCHAR(50) NOT NULL,
  DivisionID VARCHAR(50) NOT NULL,
  DepartmentID VARCHAR(50) NOT NULL,
  EmployeeID VARCHAR(50) NOT NULL,
  EmployeePassword VARCHAR(100),
  PRIMARY KEY (CompanyID, DivisionID, DepartmentID, EmployeeID)
);
