CREATE PROCEDURE qryRENVATECItemSalesCategory_Update(IN itemSalesCategoryID BIGINT, IN posDepartmentCode VARCHAR(50), IN itemSalesCategory VARCHAR(50), IN description VARCHAR(255), IN status INT, IN sortCode INT, IN applyGST BOOLEAN, IN salesItemDeptID BIGINT)
UPDATE ItemSalesCategory SET ItemSalesCategory.PosDepartmentCode = posDepartmentCode, ItemSalesCategory.ItemSalesCategory = itemSalesCategory, ItemSalesCategory.Description = description,
  ItemSalesCategory.Status = status, ItemSalesCategory.SortCode = sortCode, ItemSalesCategory.ApplyGST = applyGST, ItemSalesCategory.SalesItemDeptID = salesItemDeptID
WHERE ItemSalesCategory.ItemSalesCategoryID = itemSalesCategoryID;
