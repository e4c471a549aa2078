CREATE PROCEDURE qryRENVATECWorkFlow_GetCompletedTasksWithAutoRollback(IN instanceID BIGINT)
SELECT s.*, k.ScheduleID AS scheduleID, k.isHolder, k.Description AS TaskDescription, i.EntityID FROM WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID
JOIN WorkFlowInstance i ON i.InstanceID = s.InstanceID WHERE s.InstanceID = instanceID AND s.StatusID = 4 AND k.AutoRollback ORDER BY s.WorkFlowStatusID;
