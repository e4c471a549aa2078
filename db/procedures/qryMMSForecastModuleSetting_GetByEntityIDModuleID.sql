CREATE PROCEDURE qryMMSForecastModuleSetting_GetByEntityIDModuleID(IN entityId BIGINT, IN moduleId INT)
SELECT s.ForecastEntryId, s.UseOriginal FROM ForecastModuleSetting s WHERE s.EntityID = entityId AND s.ModuleID = moduleId;
