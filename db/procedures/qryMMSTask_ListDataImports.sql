DROP PROCEDURE IF EXISTS qryMMSTask_ListDataImports;
CREATE PROCEDURE qryMMSTask_ListDataImports(IN taskID BIGINT)
SELECT d.* FROM TaskDataImport d WHERE taskID = 0 OR d.TaskID = taskID ORDER BY d.TaskNameId;
