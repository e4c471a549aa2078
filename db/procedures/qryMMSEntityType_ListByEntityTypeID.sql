CREATE PROCEDURE qryMMSEntityType_ListByEntityTypeID(IN entityTypeID BIGINT)
SELECT t.EntityTypeID, t.EntityType, t.Level FROM EntityType t WHERE t.EntityTypeID = entityTypeID;
