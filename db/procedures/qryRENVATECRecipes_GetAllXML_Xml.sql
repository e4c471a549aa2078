-- every sales item's recipe as one XML document: <Recipes><Recipe SalesItemID ItemCode Description><Line .../></Recipe></Recipes>
DELIMITER //
CREATE PROCEDURE qryRENVATECRecipes_GetAllXML_Xml()
BEGIN
  SET SESSION group_concat_max_len = 16777216;
  SELECT CONCAT('<Recipes>', IFNULL(GROUP_CONCAT(x.Recipe ORDER BY x.SalesItemID SEPARATOR ''), ''), '</Recipes>')
  FROM (SELECT s.SalesItemID, CONCAT('<Recipe SalesItemID="', s.SalesItemID, '" ItemCode="', REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(s.ItemCode, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'), '" Description="', REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(s.Description, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'), '">',
          GROUP_CONCAT(CONCAT('<Line Type="', REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(r.`Type`, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'), '" TypeID="', r.TypeID, '" Description="', REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(r.TypeDescription, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'), '" SalesUnit="', REPLACE(REPLACE(REPLACE(REPLACE(IFNULL(r.SalesUnit, ''), '&', '&amp;'), '<', '&lt;'), '>', '&gt;'), '"', '&quot;'),
            '" SalesUnitAmount="', r.SalesUnitAmount, '" ZoneID="', r.ZoneID, '" ServiceTypeID="', r.ServiceTypeID, '"/>') ORDER BY r.SalesItemRecipeID SEPARATOR ''), '</Recipe>') AS Recipe
        FROM SalesItemRecipe r JOIN SalesItem s ON s.SalesItemID = r.SalesItemID GROUP BY s.SalesItemID, s.ItemCode, s.Description) x;
END//
DELIMITER ;
