CREATE PROCEDURE qryRENVATECWorkFlow_GetTaskDetails(IN taskID BIGINT)
SELECT t.* FROM WorkFlowTasks t WHERE t.TaskID = taskID;
