CREATE PROCEDURE qryRENVATECWorkFlowPendingTasks_Delete(IN taskStatusId BIGINT, IN taskState INT)
DELETE p FROM WorkFlowPendingTasks p JOIN WorkFlowTasksStatus s ON s.WorkFlowStatusID = p.TaskStatusID WHERE p.TaskStatusID = taskStatusId AND s.StatusID = taskState;
