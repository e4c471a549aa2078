CREATE PROCEDURE qryRENVATECWorkFlowPendingTasks_Insert(IN workflowStatusID BIGINT)
INSERT IGNORE INTO WorkFlowPendingTasks (TaskStatusID) VALUES (workflowStatusID);
