CREATE PROCEDURE qryRENVATECWorkFlow_GetOverrides(IN taskID BIGINT)
SELECT o.OverrideID, o.TaskID, o.OverridenTaskID, t.Description FROM WorkFlowOverride o JOIN WorkFlowTasks t ON t.TaskID = o.OverridenTaskID
WHERE o.TaskID = taskID ORDER BY o.OverrideID;
