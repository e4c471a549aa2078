CREATE PROCEDURE qryMMSItemClass_ListLinkedRecipeItems()
-- The item classes that recipe sales items are linked to.
SELECT DISTINCT c.* FROM ItemClass c JOIN SalesItem s ON s.ItemClassID = c.ItemClassID WHERE s.`Type` = 'Recipe' ORDER BY c.ItemClassID;
