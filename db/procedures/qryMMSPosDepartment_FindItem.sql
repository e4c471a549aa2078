-- another POS department that bears the name
CREATE PROCEDURE qryMMSPosDepartment_FindItem(IN id BIGINT, IN name VARCHAR(100))
  SELECT p.PosDepartmentID, p.PosDepartment FROM PosDepartment p WHERE p.PosDepartment = name AND p.PosDepartmentID <> id ORDER BY p.PosDepartmentID;
