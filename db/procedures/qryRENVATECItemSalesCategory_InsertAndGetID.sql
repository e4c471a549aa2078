DELIMITER //
CREATE PROCEDURE qryRENVATECItemSalesCategory_InsertAndGetID(IN posDepartmentCode VARCHAR(50), IN itemSalesCategory VARCHAR(50), IN description VARCHAR(255), IN status INT, IN applyGST INT, IN sortCode INT, IN salesItemDeptID BIGINT)
BEGIN
  INSERT INTO ItemSalesCategory (PosDepartmentCode, ItemSalesCategory, Description, Status, ApplyGST, SortCode, SalesItemDeptID)
  VALUES (posDepartmentCode, itemSalesCategory, description, status, applyGST <> 0, sortCode, salesItemDeptID);
  SELECT LAST_INSERT_ID() AS ItemSalesCategoryID;
END//
DELIMITER ;
