CREATE PROCEDURE qryRENVATECWorkflow_RollbackEntireWorkflow(IN instanceID BIGINT)
UPDATE WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID SET s.StatusID = 0, s.StartTime = NULL, s.EndTime = NULL
WHERE s.InstanceID = instanceID AND NOT k.RollbackDisabled;
