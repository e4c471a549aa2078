CREATE PROCEDURE qryRENVATECFloatMovement_ListByEntityDateRangeType(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME, IN floatMovementTypeID SMALLINT, IN includeDeleted BOOLEAN)
SELECT m.* FROM FloatMovement m
WHERE m.EntityID = entityID AND m.StoreTimestamp >= startTime AND m.StoreTimestamp <= endTime AND m.FloatMovementTypeID = floatMovementTypeID AND (includeDeleted OR NOT m.Deleted)
ORDER BY m.StoreTimestamp, m.FloatMovementID;
