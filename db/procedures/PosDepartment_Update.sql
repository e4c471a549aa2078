CREATE PROCEDURE PosDepartment_Update(IN id BIGINT, IN name VARCHAR(100))
  UPDATE PosDepartment p SET p.PosDepartment = name WHERE p.PosDepartmentID = id;
