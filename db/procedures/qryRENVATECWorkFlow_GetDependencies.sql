CREATE PROCEDURE qryRENVATECWorkFlow_GetDependencies(IN taskID BIGINT)
SELECT d.WorkFlowDependencyID, d.TaskID, d.DependentTaskID, t.Description FROM WorkFlowDependency d JOIN WorkFlowTasks t ON t.TaskID = d.DependentTaskID
WHERE d.TaskID = taskID ORDER BY d.WorkFlowDependencyID;
