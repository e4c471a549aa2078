CREATE PROCEDURE qryMMSSalesItem_UpdateCostFromRecipe(IN salesItemId BIGINT, IN foodCost DOUBLE, IN wasteCost DOUBLE, IN labourCost DOUBLE, IN packagingCost DOUBLE)
-- The sales item's food, waste, labour and packaging costs from its recipe, and their sum as its unit cost
UPDATE SalesItem s SET s.BaseCost = foodCost, s.WastageCost = wasteCost, s.LabourCost = labourCost, s.PackagingCost = packagingCost,
  s.SalesUnitCost = foodCost + wasteCost + labourCost + packagingCost
WHERE s.SalesItemID = salesItemId;
