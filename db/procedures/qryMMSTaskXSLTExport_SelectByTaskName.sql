CREATE PROCEDURE qryMMSTaskXSLTExport_SelectByTaskName(IN taskName VARCHAR(100))
SELECT t.* FROM TaskXSLTExport t WHERE t.TaskName = taskName;
