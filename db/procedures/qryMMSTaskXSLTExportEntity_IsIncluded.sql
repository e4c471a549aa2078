DROP PROCEDURE IF EXISTS qryMMSTaskXSLTExportEntity_IsIncluded;
CREATE PROCEDURE qryMMSTaskXSLTExportEntity_IsIncluded(IN taskXSLTExportId BIGINT, IN entityId BIGINT)
SELECT COUNT(*) FROM TaskXSLTExportEntity e WHERE e.TaskXSLTExportID = taskXSLTExportId AND (e.EntityID = entityId OR e.EntityID = 0);
