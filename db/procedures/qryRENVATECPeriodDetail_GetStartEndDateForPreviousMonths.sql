DELIMITER //
CREATE PROCEDURE qryRENVATECPeriodDetail_GetStartEndDateForPreviousMonths(IN fiscalYear VARCHAR(10), IN monthName VARCHAR(50), IN numberOfMonths INT)
BEGIN
  -- The months numberOfMonths before the named month (counted across fiscal years), up to the end of the month before it.
  SELECT MIN(m.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(m.iPeriodEnd_dt) AS iPeriodEnd_dt
  FROM (SELECT p.sFiscalyear, p.MonthPeriodNo, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
        FROM PeriodDetail p GROUP BY p.sFiscalyear, p.MonthPeriodNo) m
  WHERE m.iPeriodEnd_dt < (SELECT MIN(c.iPeriodBegin_dt) FROM PeriodDetail c WHERE c.sFiscalyear = fiscalYear AND c.MonthPeriodName = monthName)
    AND m.iPeriodBegin_dt >= (SELECT MIN(s.iPeriodBegin_dt) FROM
        (SELECT MIN(q.iPeriodBegin_dt) AS iPeriodBegin_dt FROM PeriodDetail q GROUP BY q.sFiscalyear, q.MonthPeriodNo
         HAVING MIN(q.iPeriodBegin_dt) < (SELECT MIN(c.iPeriodBegin_dt) FROM PeriodDetail c WHERE c.sFiscalyear = fiscalYear AND c.MonthPeriodName = monthName)
         ORDER BY MIN(q.iPeriodBegin_dt) DESC LIMIT numberOfMonths) s);
END //
DELIMITER ;
