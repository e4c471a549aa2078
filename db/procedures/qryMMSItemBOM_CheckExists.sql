CREATE PROCEDURE qryMMSItemBOM_CheckExists(IN bomID BIGINT, IN itemID BIGINT, IN serviceTypeID INT, IN zoneID INT)
SELECT COUNT(*) FROM ItemBOM b WHERE b.BOMID = bomID AND b.ItemID = itemID AND b.ServiceTypeID = serviceTypeID AND b.ZoneID = zoneID;
