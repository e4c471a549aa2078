CREATE PROCEDURE DeleteByManualReadingEventID(IN dipEventID BIGINT)
DELETE r FROM EntityFuelPumpRecon r WHERE r.ManualReadingEventID = dipEventID;
