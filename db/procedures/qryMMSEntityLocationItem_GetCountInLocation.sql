CREATE PROCEDURE qryMMSEntityLocationItem_GetCountInLocation(IN entityLocationItemID BIGINT, IN entityLocationID BIGINT)
SELECT COUNT(*) FROM EntityLocationItem l WHERE l.EntityLocationItemID = entityLocationItemID AND l.EntityLocationID = entityLocationID;
