-- the store's trading days before the business day still open (closing at SQL max) close when the next one opens
CREATE PROCEDURE qryClosePreviousDayWorkFlow(IN entityId BIGINT, IN businessDay DATETIME)
  UPDATE MXDay d SET d.DayClose = IFNULL((SELECT MIN(n.DayOpen) FROM MXDay n WHERE n.EntityID = d.EntityID AND n.DayOpen > d.DayOpen), d.DayClose)
  WHERE d.EntityID = entityId AND d.CalendarDay < DATE(businessDay) AND d.DayClose = '9999-12-31 23:59:59';
