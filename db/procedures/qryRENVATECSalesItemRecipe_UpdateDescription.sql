-- each recipe line's description follows its item's or item class's
CREATE PROCEDURE qryRENVATECSalesItemRecipe_UpdateDescription()
  UPDATE SalesItemRecipe r LEFT JOIN Item i ON r.`Type` = 'Item' AND i.ItemID = r.TypeID LEFT JOIN ItemClass c ON r.`Type` = 'Class' AND c.ItemClassID = r.TypeID
  SET r.TypeDescription = COALESCE(i.Description, c.Description, r.TypeDescription);
