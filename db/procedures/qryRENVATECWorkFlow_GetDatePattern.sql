CREATE PROCEDURE qryRENVATECWorkFlow_GetDatePattern(IN datePatternId BIGINT)
SELECT p.DatePatternID, p.Frequency, p.`Interval`, p.`OffSet`, p.MonthDay, p.DateMonth, p.Occurences, p.StartDate, p.EndDate, p.DaysOfWeek FROM DatePattern p WHERE p.DatePatternID = datePatternId;
