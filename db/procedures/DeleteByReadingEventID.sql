CREATE PROCEDURE DeleteByReadingEventID(IN dipEventID BIGINT)
DELETE r FROM EntityFuelPumpRecon r WHERE r.ReadingEventID = dipEventID;
