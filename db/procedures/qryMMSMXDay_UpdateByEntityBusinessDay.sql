-- the store's trading day of the business day is to be exported to accounts again (its export flags cleared)
CREATE PROCEDURE qryMMSMXDay_UpdateByEntityBusinessDay(IN entityID BIGINT, IN businessDay DATETIME)
  UPDATE MXDay d SET d.AccountsExport = 0 WHERE d.EntityID = entityID AND d.CalendarDay = DATE(businessDay);
