DELIMITER //
CREATE PROCEDURE qryMMSPeriodClose_InsertUpdate(IN entityID BIGINT, IN moduleId INT, IN calendarDay DATETIME, IN status SMALLINT, IN updatedBy VARCHAR(100), IN entityTime DATETIME, IN comments VARCHAR(1000))
BEGIN
  IF EXISTS (SELECT 1 FROM PeriodClose c WHERE c.EntityID = entityID AND c.ModuleId = moduleId AND c.CalendarDay = DATE(calendarDay)) THEN
    UPDATE PeriodClose c SET c.Status = status, c.LockedBy = updatedBy, c.LockedTime = entityTime, c.Comments = comments
    WHERE c.EntityID = entityID AND c.ModuleId = moduleId AND c.CalendarDay = DATE(calendarDay);
  ELSE
    INSERT INTO PeriodClose (EntityID, ModuleId, CalendarDay, Status, LockedBy, LockedTime, Comments) VALUES (entityID, moduleId, DATE(calendarDay), status, updatedBy, entityTime, comments);
  END IF;
END//
DELIMITER ;
