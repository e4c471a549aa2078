DELIMITER //
CREATE PROCEDURE qryMMSSalesItem_Insert(IN `Type` VARCHAR(20), IN InventoryLink VARCHAR(50), IN InventoryLinkID BIGINT, IN ItemClassID BIGINT, IN RecipeImportHash VARCHAR(100), IN BaseCost DECIMAL(19,4), IN WastageCost DECIMAL(19,4), IN PackagingCost DECIMAL(19,4), IN LabourCost DECIMAL(19,4), IN SalesUnitCost DECIMAL(19,4), IN ItemCode VARCHAR(50), IN Description VARCHAR(255), IN GroupID BIGINT, IN SalesItemDeptID BIGINT, IN SalesCategoryID BIGINT, IN SalesUnit VARCHAR(50), IN SalesUnitAmount DECIMAL(19,4), IN SalesUnitPrice DECIMAL(19,4), IN Barcode VARCHAR(50), IN Brand_Make VARCHAR(100), IN Flavour_Model VARCHAR(100), IN ItemSize VARCHAR(50), IN BrandID BIGINT)
BEGIN
  INSERT INTO SalesItem (`Type`, InventoryLink, InventoryLinkID, ItemClassID, RecipeImportHash, BaseCost, WastageCost, PackagingCost, LabourCost, SalesUnitCost, ItemCode, Description, GroupID, SalesItemDeptID, SalesCategoryID, SalesUnit, SalesUnitAmount, SalesUnitPrice, Barcode, Brand_Make, Flavour_Model, ItemSize, BrandID)
  VALUES (`Type`, InventoryLink, InventoryLinkID, ItemClassID, RecipeImportHash, BaseCost, WastageCost, PackagingCost, LabourCost, SalesUnitCost, ItemCode, Description, GroupID, SalesItemDeptID, SalesCategoryID, SalesUnit, SalesUnitAmount, SalesUnitPrice, Barcode, Brand_Make, Flavour_Model, ItemSize, BrandID);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
