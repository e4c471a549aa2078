DELIMITER //
CREATE PROCEDURE qryMMSMXDayShiftMarker_Insert(IN MarkerType TINYINT UNSIGNED, IN EntityID BIGINT, IN Description VARCHAR(500), IN MarkerDateTime DATETIME, IN PosCalendarDay DATETIME, IN Source VARCHAR(50), IN RegisterID BIGINT, IN MinutesExclusionRange INT, IN DayType INT, OUT mxDayShiftMarkerId BIGINT)
BEGIN
  -- A marker of the same kind (day or shift) within MinutesExclusionRange minutes of an existing one is not added again, unless the two mark different POS calendar days
  -- (the missing days' markers are placed one second apart).
  IF NOT EXISTS (SELECT 1 FROM MXDayShiftMarker m WHERE m.EntityID = EntityID AND (m.MarkerType IN (1, 2)) = (MarkerType IN (1, 2))
      AND m.MarkerDateTime > MarkerDateTime - INTERVAL COALESCE(MinutesExclusionRange, 0) MINUTE AND m.MarkerDateTime < MarkerDateTime + INTERVAL COALESCE(MinutesExclusionRange, 0) MINUTE
      AND (m.PosCalendarDay IS NULL OR NULLIF(PosCalendarDay, '0001-01-01') IS NULL OR m.PosCalendarDay = PosCalendarDay)) THEN
    INSERT INTO MXDayShiftMarker (MarkerType, EntityID, Description, MarkerDateTime, PosCalendarDay, Source, RegisterID, MinutesExclusionRange, DayType)
    VALUES (MarkerType, EntityID, Description, MarkerDateTime, NULLIF(PosCalendarDay, '0001-01-01'), Source, RegisterID, COALESCE(MinutesExclusionRange, 0), COALESCE(DayType, 0));
    SET mxDayShiftMarkerId = LAST_INSERT_ID();
  END IF;
END//
DELIMITER ;
