CREATE PROCEDURE qryMMSPosDepartment_Insert(IN departmentName VARCHAR(100))
  INSERT INTO PosDepartment (PosDepartment) VALUES (departmentName);
