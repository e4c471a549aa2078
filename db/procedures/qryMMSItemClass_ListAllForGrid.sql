CREATE PROCEDURE qryMMSItemClass_ListAllForGrid()
SELECT c.*, g.StocktakeGroup, k.KPIItemClass FROM ItemClass c LEFT JOIN StocktakeGroup g ON g.StocktakeGroupID = c.StocktakeGroupID LEFT JOIN KPIItemClass k ON k.KPIItemClassID = c.KPIItemClassID
ORDER BY c.ItemClass;
