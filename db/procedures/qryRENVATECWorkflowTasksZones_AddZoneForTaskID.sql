CREATE PROCEDURE qryRENVATECWorkflowTasksZones_AddZoneForTaskID(IN taskID BIGINT, IN zoneID INT)
INSERT IGNORE INTO WorkflowTasksZones (TaskID, ZoneID) VALUES (taskID, zoneID);
