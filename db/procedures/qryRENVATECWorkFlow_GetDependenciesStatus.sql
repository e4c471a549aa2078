CREATE PROCEDURE qryRENVATECWorkFlow_GetDependenciesStatus(IN taskId BIGINT, IN instanceID BIGINT)
SELECT d.DependentTaskID, t.Description, s.WorkFlowStatusID, s.StatusID FROM WorkFlowDependency d JOIN WorkFlowTasks t ON t.TaskID = d.DependentTaskID
JOIN WorkFlowTasksStatus s ON s.TaskID = d.DependentTaskID AND s.InstanceID = instanceID
WHERE d.TaskID = taskId ORDER BY d.WorkFlowDependencyID;
