CREATE PROCEDURE DeleteByEntityPumpID(IN entityPumpID BIGINT)
  DELETE r FROM EntityFuelPumpRecon r WHERE r.EntityPumpID = entityPumpID;
