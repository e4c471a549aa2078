CREATE PROCEDURE qryRENVATECWorkFlowPendingTasks_SelectByInstance(IN instanceID BIGINT)
SELECT p.TaskStatusID, k.Description, k.ConfirmationQuery FROM WorkFlowPendingTasks p JOIN WorkFlowTasksStatus s ON s.WorkFlowStatusID = p.TaskStatusID
JOIN WorkFlowTasks k ON k.TaskID = s.TaskID WHERE s.InstanceID = instanceID ORDER BY p.TaskStatusID;
