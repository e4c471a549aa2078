CREATE PROCEDURE qryMMSPeriodCloseMXModule_Update(IN entityID BIGINT, IN mxModuleID BIGINT, IN currentOpenDay DATETIME, IN status INT, IN utcNow DATETIME)
UPDATE PeriodCloseMXModule p SET p.Status = status, p.UpdatedUtc = utcNow WHERE p.EntityID = entityID AND p.MxModuleID = mxModuleID AND p.CurrentOpenDay = DATE(currentOpenDay);
