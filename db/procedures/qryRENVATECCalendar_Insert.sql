DELIMITER //
CREATE PROCEDURE qryRENVATECCalendar_Insert(IN calendar VARCHAR(100))
BEGIN
  INSERT IGNORE INTO Calendar (Calendar) VALUES (calendar);
  SELECT c.CalendarID FROM Calendar c WHERE c.Calendar = calendar;
END //
DELIMITER ;
