-- every pump reconciliation of the store's day takes the status
CREATE PROCEDURE AuthoriseMeterReading(IN entityID BIGINT, IN businessDay DATETIME, IN status BOOLEAN)
  UPDATE EntityFuelPumpRecon r SET r.Status = status WHERE r.EntityID = entityID AND r.BusinessDay = businessDay;
