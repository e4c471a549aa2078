CREATE PROCEDURE PosDepartment_ListAll()
  SELECT p.PosDepartmentID, p.PosDepartment FROM PosDepartment p ORDER BY p.PosDepartment, p.PosDepartmentID;
