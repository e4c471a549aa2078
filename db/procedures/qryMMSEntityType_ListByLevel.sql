CREATE PROCEDURE qryMMSEntityType_ListByLevel(IN entityTypeID BIGINT)
SELECT t.EntityTypeID, t.EntityType, t.Level FROM EntityType t
WHERE t.Level >= (SELECT g.Level FROM EntityType g WHERE g.EntityTypeID = entityTypeID) ORDER BY t.Level, t.EntityTypeID;
