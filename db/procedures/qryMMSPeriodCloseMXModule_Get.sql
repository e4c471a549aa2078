CREATE PROCEDURE qryMMSPeriodCloseMXModule_Get(IN entityID BIGINT, IN mxModuleID INT, IN currentOpenDay DATETIME)
SELECT p.EntityID, p.MxModuleID, p.CurrentOpenDay, p.Status FROM PeriodCloseMXModule p WHERE p.EntityID = entityID AND p.MxModuleID = mxModuleID AND p.CurrentOpenDay = DATE(currentOpenDay);
