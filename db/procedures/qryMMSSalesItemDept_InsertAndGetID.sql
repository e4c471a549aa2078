DELIMITER //
CREATE PROCEDURE qryMMSSalesItemDept_InsertAndGetID(IN salesItemDept VARCHAR(50), IN description VARCHAR(255), IN applyGST INT, IN sortCode INT, IN status INT)
BEGIN
  INSERT INTO SalesItemDept (SalesItemDept, Description, ApplyGST, SortCode, Status) VALUES (salesItemDept, description, applyGST <> 0, sortCode, status);
  SELECT LAST_INSERT_ID() AS SalesItemDeptID;
END//
DELIMITER ;
