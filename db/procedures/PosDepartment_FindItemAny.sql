CREATE PROCEDURE PosDepartment_FindItemAny(IN `group` VARCHAR(100))
  SELECT p.PosDepartmentID, p.PosDepartment FROM PosDepartment p WHERE p.PosDepartment = `group` ORDER BY p.PosDepartmentID;
