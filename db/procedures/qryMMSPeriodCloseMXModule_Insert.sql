CREATE PROCEDURE qryMMSPeriodCloseMXModule_Insert(IN entityID BIGINT, IN mxModuleID BIGINT, IN currentOpenDay DATETIME, IN status INT)
INSERT INTO PeriodCloseMXModule (EntityID, MxModuleID, CurrentOpenDay, Status, UpdatedUtc) VALUES (entityID, mxModuleID, DATE(currentOpenDay), status, UTC_TIMESTAMP());
