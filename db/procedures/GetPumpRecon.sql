CREATE PROCEDURE GetPumpRecon(IN entityID BIGINT, IN businessDay DATETIME, IN entityPumpID BIGINT)
SELECT r.EntityFuelPumpReconID, r.EntityID, r.BusinessDay, r.EntityPumpID, r.Status FROM EntityFuelPumpRecon r
WHERE r.EntityID = entityID AND r.BusinessDay = businessDay AND r.EntityPumpID = entityPumpID;
