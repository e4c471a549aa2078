CREATE PROCEDURE GetTankDipStatus(IN entityID BIGINT, IN businessDay DATETIME, IN entityTankID BIGINT)
  SELECT r.Status FROM EntityFuelTankRecon r WHERE r.EntityID = entityID AND r.BusinessDay = businessDay AND r.EntityTankID = entityTankID;
