CREATE PROCEDURE qryRENVATECWorkflowTasksZones_GetZonesForTaskID(IN taskID BIGINT)
SELECT z.TaskID, z.ZoneID FROM WorkflowTasksZones z WHERE z.TaskID = taskID ORDER BY z.ZoneID;
