CREATE PROCEDURE qryRENVATECWorkflowTasksZones_DeleteZoneFromTaskID(IN taskID BIGINT, IN zoneID BIGINT)
DELETE FROM WorkflowTasksZones WHERE WorkflowTasksZones.TaskID = taskID AND WorkflowTasksZones.ZoneID = zoneID;
