CREATE PROCEDURE qryMMSCustomerInformation_GetByEmployeeNumber(IN employeeNumber VARCHAR(50))
  SELECT * FROM CustomerInformation c WHERE c.EmployeeNumber = employeeNumber;
