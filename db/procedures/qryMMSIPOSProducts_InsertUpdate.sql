DROP PROCEDURE IF EXISTS qryMMSIPOSProducts_InsertUpdate;
DELIMITER //
CREATE PROCEDURE qryMMSIPOSProducts_InsertUpdate(IN salesItemID BIGINT, IN productKey VARCHAR(20), IN productName VARCHAR(100), IN productCode VARCHAR(50), IN abbreviation VARCHAR(50), IN departmentKey VARCHAR(20), IN productGroupKey VARCHAR(20), IN active BOOLEAN,
  IN child VARCHAR(200), IN target VARCHAR(200), IN qty DECIMAL(19,4), IN price DECIMAL(19,4), IN cost DECIMAL(19,4), IN taxRate DECIMAL(19,4), IN variable VARCHAR(50), IN percentage DECIMAL(19,4), IN displayOrder INT, IN barcode VARCHAR(50),
  IN script TEXT, IN tooltip VARCHAR(200), IN baseUnits VARCHAR(50), IN amount DECIMAL(19,4), IN countFactor DECIMAL(19,4), IN countUnits VARCHAR(50), IN yield DECIMAL(19,4), IN buildTo DECIMAL(19,4), IN autoOrder INT,
  IN generateProductKey BOOLEAN, IN isStyle BOOLEAN, IN isProduct BOOLEAN)
BEGIN
  -- a product asked to generate its key takes the next free number
  IF generateProductKey AND IFNULL(productKey, '') = '' THEN
    SET productKey = (SELECT CAST(IFNULL(MAX(CAST(p.ProductKey AS UNSIGNED)), 0) + 1 AS CHAR) FROM IPOSProducts p);
  END IF;
  IF EXISTS (SELECT 1 FROM IPOSProducts p WHERE p.SalesItemID = salesItemID) THEN
    UPDATE IPOSProducts p SET p.ProductKey = productKey, p.ProductName = productName, p.ProductCode = productCode, p.Abbreviation = abbreviation, p.DepartmentKey = departmentKey, p.ProductGroupKey = productGroupKey,
      p.Active = active, p.Child = child, p.Target = target, p.Qty = qty, p.Price = price, p.Cost = cost, p.TaxRate = taxRate, p.Variable = variable, p.Percentage = percentage, p.DisplayOrder = displayOrder, p.Barcode = barcode,
      p.Script = script, p.Tooltip = tooltip, p.BaseUnits = baseUnits, p.Amount = amount, p.CountFactor = countFactor, p.CountUnits = countUnits, p.Yield = yield, p.BuildTo = buildTo, p.AutoOrder = autoOrder,
      p.GenerateProductKey = generateProductKey, p.IsStyle = isStyle, p.IsProduct = isProduct
    WHERE p.SalesItemID = salesItemID;
  ELSE
    INSERT INTO IPOSProducts (SalesItemID, ProductKey, ProductName, ProductCode, Abbreviation, DepartmentKey, ProductGroupKey, Active, Child, Target, Qty, Price, Cost, TaxRate, Variable, Percentage, DisplayOrder, Barcode,
      Script, Tooltip, BaseUnits, Amount, CountFactor, CountUnits, Yield, BuildTo, AutoOrder, GenerateProductKey, IsStyle, IsProduct)
    VALUES (salesItemID, productKey, productName, productCode, abbreviation, departmentKey, productGroupKey, active, child, target, qty, price, cost, taxRate, variable, percentage, displayOrder, barcode,
      script, tooltip, baseUnits, amount, countFactor, countUnits, yield, buildTo, autoOrder, generateProductKey, isStyle, isProduct);
  END IF;
END//
DELIMITER ;
