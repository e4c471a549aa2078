CREATE PROCEDURE qryMMSItemBOM_ListByBOMIDAndItemID(IN bOMID BIGINT, IN itemID BIGINT, IN serviceTypeID INT, IN zoneID INT)
SELECT b.*, i.ItemCode, i.Description, i.ItemType FROM ItemBOM b JOIN Item i ON i.ItemID = b.ItemID
WHERE b.BOMID = bOMID AND b.ItemID = itemID AND b.ServiceTypeID = serviceTypeID AND b.ZoneID = zoneID ORDER BY b.ItemBOMID;
