-- the item's lines in the sales item's recipe for the service type cost their amount at the item's unit cost
CREATE PROCEDURE qryRENVATECSalesItemRecipe_UpdateItemCost(IN salesItemID BIGINT, IN itemID BIGINT, IN serviceTypeId INT)
  UPDATE SalesItemRecipe r JOIN Item i ON i.ItemID = r.TypeID SET r.SalesUnitCost = IFNULL(i.InventoryUnitCost, 0) * r.SalesUnitAmount
  WHERE r.SalesItemID = salesItemID AND r.`Type` = 'Item' AND r.TypeID = itemID AND r.ServiceTypeID = serviceTypeId;
