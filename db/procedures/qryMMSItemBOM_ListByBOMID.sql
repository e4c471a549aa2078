CREATE PROCEDURE qryMMSItemBOM_ListByBOMID(IN bOMID BIGINT)
SELECT b.*, i.ItemCode, i.Description, i.ItemType FROM ItemBOM b JOIN Item i ON i.ItemID = b.ItemID WHERE b.BOMID = bOMID ORDER BY b.ItemBOMID;
