CREATE PROCEDURE qryRENVATECEntityFuelPumpRecon_ListPumpReconsiliation(IN entityID BIGINT, IN businessDay DATETIME)
  SELECT r.EntityFuelPumpReconID, r.EntityID, r.BusinessDay, r.EntityPumpID, r.EntityTankID, r.Variance, r.Status
  FROM EntityFuelPumpRecon r WHERE r.EntityID = entityID AND r.BusinessDay = businessDay ORDER BY r.EntityPumpID;
