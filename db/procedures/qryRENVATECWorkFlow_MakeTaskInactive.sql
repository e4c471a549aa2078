CREATE PROCEDURE qryRENVATECWorkFlow_MakeTaskInactive(IN taskID BIGINT)
UPDATE WorkFlowTasks t SET t.Active = 0 WHERE t.TaskID = taskID;
