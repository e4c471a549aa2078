CREATE PROCEDURE qryRENVATECRegisterFloatMovement_GetAvailableFloats(IN entityID BIGINT, IN calendarDay DATETIME)
-- the store's floats; one is in use when its last movement of the day is not a closing count (4)
SELECT f.FloatNumber,
  IFNULL((SELECT l.RegisterFloatMovementTypeID <> 4 FROM RegisterFloatMovement l WHERE l.EntityID = f.EntityID AND l.FloatNumber = f.FloatNumber AND DATE(l.CalendarDay) = DATE(calendarDay)
    ORDER BY l.StoreTimeStamp DESC, l.RegisterFloatMovementID DESC LIMIT 1), FALSE) AS Inuse
FROM RegisterFloatMovement f WHERE f.EntityID = entityID GROUP BY f.EntityID, f.FloatNumber ORDER BY f.FloatNumber;
