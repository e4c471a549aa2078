CREATE PROCEDURE qryMMSEntityLocationItem_DeleteDefaultLocationItem(IN entityID BIGINT, IN itemID BIGINT)
-- The item at the store's default location.
DELETE l FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID
WHERE el.EntityID = entityID AND el.LocationType = 'SystemDefault' AND l.ItemID = itemID;
