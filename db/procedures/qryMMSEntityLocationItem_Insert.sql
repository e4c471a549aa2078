CREATE PROCEDURE qryMMSEntityLocationItem_Insert(IN entityLocationID BIGINT, IN itemID BIGINT, IN itemTravelPath INT)
INSERT INTO EntityLocationItem (EntityLocationID, ItemID, TravelPath) VALUES (entityLocationID, itemID, itemTravelPath);
