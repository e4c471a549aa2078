CREATE PROCEDURE qryMMSItem_SearchByCodeAndDescriptionWithOutBOM(IN searchText VARCHAR(255))
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemType
FROM Item i
WHERE COALESCE(i.ItemType, '') <> 'BOM' AND (i.ItemCode LIKE CONCAT('%', searchText, '%') OR i.Description LIKE CONCAT('%', searchText, '%'))
ORDER BY i.ItemCode;
