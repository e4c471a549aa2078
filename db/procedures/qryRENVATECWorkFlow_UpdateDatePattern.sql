CREATE PROCEDURE qryRENVATECWorkFlow_UpdateDatePattern(IN frequency INT, IN `interval` INT, IN `offSet` INT, IN monthDay INT, IN dateMonth INT, IN occurences INT,
  IN startDate DATETIME, IN endDate DATETIME, IN daysOfWeek VARCHAR(50), IN datePatternID BIGINT)
UPDATE DatePattern p SET p.Frequency = frequency, p.`Interval` = `interval`, p.`OffSet` = `offSet`, p.MonthDay = monthDay, p.DateMonth = dateMonth, p.Occurences = occurences,
  p.StartDate = startDate, p.EndDate = endDate, p.DaysOfWeek = daysOfWeek
WHERE p.DatePatternID = datePatternID;
