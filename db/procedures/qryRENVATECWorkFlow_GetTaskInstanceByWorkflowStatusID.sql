CREATE PROCEDURE qryRENVATECWorkFlow_GetTaskInstanceByWorkflowStatusID(IN workflowStatusID BIGINT)
SELECT s.*, k.ScheduleID AS scheduleID, k.isHolder, k.Description AS TaskDescription, i.EntityID FROM WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID
JOIN WorkFlowInstance i ON i.InstanceID = s.InstanceID WHERE s.WorkFlowStatusID = workflowStatusID;
