DELIMITER //
CREATE PROCEDURE qryMMSSalesItemGroup_InsertAndGetID(IN salesItemGroup VARCHAR(50), IN description VARCHAR(255))
BEGIN
  INSERT INTO SalesItemGroup (SalesItemGroup, Description) VALUES (salesItemGroup, description);
  SELECT LAST_INSERT_ID() AS SalesItemGroupID;
END//
DELIMITER ;
