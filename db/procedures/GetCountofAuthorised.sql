CREATE PROCEDURE GetCountofAuthorised(IN entityID BIGINT, IN businessDay DATETIME)
  SELECT COUNT(*) FROM EntityFuelPumpRecon r WHERE r.EntityID = entityID AND r.BusinessDay = businessDay AND r.Status;
