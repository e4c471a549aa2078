CREATE PROCEDURE qryMMSEntityLocationItem_GetByEntityLocationItemID(IN entityLocationItemID BIGINT)
SELECT l.*, el.EntityID FROM EntityLocationItem l JOIN EntityLocation el ON el.EntityLocationID = l.EntityLocationID WHERE l.EntityLocationItemID = entityLocationItemID;
