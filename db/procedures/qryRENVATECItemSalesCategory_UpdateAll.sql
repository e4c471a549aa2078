CREATE PROCEDURE qryRENVATECItemSalesCategory_UpdateAll(IN itemSalesCategoryID BIGINT, IN posCode VARCHAR(50), IN itemSalesCategory VARCHAR(50), IN description VARCHAR(255), IN applyGST INT, IN kPICategoryID BIGINT, IN salesItemDeptID BIGINT)
  UPDATE ItemSalesCategory c SET c.PosDepartmentCode = posCode, c.ItemSalesCategory = itemSalesCategory, c.Description = description, c.ApplyGST = applyGST, c.KPICategoryID = kPICategoryID, c.SalesItemDeptID = salesItemDeptID
  WHERE c.ItemSalesCategoryID = itemSalesCategoryID;
