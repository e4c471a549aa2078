CREATE PROCEDURE DeleteByEntityTankID(IN entityTankID BIGINT)
  DELETE r FROM EntityFuelPumpRecon r WHERE r.EntityTankID = entityTankID;
