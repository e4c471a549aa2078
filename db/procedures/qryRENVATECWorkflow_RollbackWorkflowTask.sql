CREATE PROCEDURE qryRENVATECWorkflow_RollbackWorkflowTask(IN workFlowStatusID BIGINT)
UPDATE WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID SET s.StatusID = 0, s.StartTime = NULL, s.EndTime = NULL
WHERE s.WorkFlowStatusID = workFlowStatusID AND NOT k.RollbackDisabled;
