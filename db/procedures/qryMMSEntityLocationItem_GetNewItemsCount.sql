CREATE PROCEDURE qryMMSEntityLocationItem_GetNewItemsCount(IN entityID BIGINT)
-- The items waiting in the store's new items location (SystemNewItem) to be put in a travel path.
SELECT COUNT(*) FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID
WHERE el.EntityID = entityID AND el.LocationType = 'SystemNewItem';
