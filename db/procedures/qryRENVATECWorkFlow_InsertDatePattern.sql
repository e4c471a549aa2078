DELIMITER //
CREATE PROCEDURE qryRENVATECWorkFlow_InsertDatePattern(IN frequency INT, IN `interval` INT, IN `offSet` INT, IN monthDay INT, IN dateMonth INT, IN occurences INT,
  IN startDate DATETIME, IN endDate DATETIME, IN daysOfWeek VARCHAR(50))
BEGIN
  INSERT INTO DatePattern (Frequency, `Interval`, `OffSet`, MonthDay, DateMonth, Occurences, StartDate, EndDate, DaysOfWeek)
  VALUES (frequency, `interval`, `offSet`, monthDay, dateMonth, occurences, startDate, endDate, daysOfWeek);
  SELECT LAST_INSERT_ID() AS DatePatternID;
END//
DELIMITER ;
