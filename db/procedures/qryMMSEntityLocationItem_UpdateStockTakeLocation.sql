CREATE PROCEDURE qryMMSEntityLocationItem_UpdateStockTakeLocation(IN entityLocationItemID BIGINT, IN entityLocationID BIGINT)
UPDATE EntityLocationItem l SET l.EntityLocationID = entityLocationID WHERE l.EntityLocationItemID = entityLocationItemID;
