DROP PROCEDURE IF EXISTS qryMMSTaskXSLTExportEntity_ListByTaskXSLTExportID;
CREATE PROCEDURE qryMMSTaskXSLTExportEntity_ListByTaskXSLTExportID(IN taskXSLTExportId BIGINT)
SELECT e.EntityID FROM TaskXSLTExportEntity e WHERE e.TaskXSLTExportID = taskXSLTExportId ORDER BY e.EntityID;
