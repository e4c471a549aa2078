CREATE PROCEDURE qryMMSEntityLocationItem_UpdateStockTakeTravelPath(IN entityLocationID BIGINT, IN itemID BIGINT, IN travelPath INT)
UPDATE EntityLocationItem l SET l.TravelPath = travelPath WHERE l.EntityLocationID = entityLocationID AND l.ItemID = itemID;
