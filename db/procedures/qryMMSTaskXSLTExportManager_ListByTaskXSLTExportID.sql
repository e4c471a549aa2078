DROP PROCEDURE IF EXISTS qryMMSTaskXSLTExportManager_ListByTaskXSLTExportID;
CREATE PROCEDURE qryMMSTaskXSLTExportManager_ListByTaskXSLTExportID(IN taskXSLTExportId BIGINT)
SELECT m.XSLTManagerID FROM TaskXSLTExportManager m WHERE m.TaskXSLTExportID = taskXSLTExportId ORDER BY m.XSLTManagerID;
