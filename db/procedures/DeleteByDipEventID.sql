CREATE PROCEDURE DeleteByDipEventID(IN dipEventID BIGINT)
  DELETE r FROM EntityFuelTankRecon r WHERE r.DipEventID = dipEventID;
