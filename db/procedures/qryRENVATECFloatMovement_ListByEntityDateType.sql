CREATE PROCEDURE qryRENVATECFloatMovement_ListByEntityDateType(IN entityID BIGINT, IN calendarDay DATETIME, IN floatMovementTypeID SMALLINT, IN includeDeleted BOOLEAN)
SELECT m.* FROM FloatMovement m
WHERE m.EntityID = entityID AND m.TradingDay = DATE(calendarDay) AND m.FloatMovementTypeID = floatMovementTypeID AND (includeDeleted OR NOT m.Deleted) ORDER BY m.StoreTimestamp, m.FloatMovementID;
