CREATE PROCEDURE qryRENVATECWorkFlow_GetTaskNotCompleteMessage(IN taskID BIGINT)
SELECT t.NotCompleteMessage AS notCompleteMessage FROM WorkFlowTasks t WHERE t.TaskID = taskID;
