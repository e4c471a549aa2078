CREATE PROCEDURE qryMMSItemClass_ListLinkedStandardItems()
-- The item classes that sales items are linked to as standard (non-recipe) items.
SELECT DISTINCT c.* FROM ItemClass c JOIN SalesItem s ON s.ItemClassID = c.ItemClassID WHERE COALESCE(s.`Type`, '') <> 'Recipe' ORDER BY c.ItemClassID;
