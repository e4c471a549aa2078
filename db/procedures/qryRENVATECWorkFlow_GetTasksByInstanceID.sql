CREATE PROCEDURE qryRENVATECWorkFlow_GetTasksByInstanceID(IN instanceID BIGINT)
SELECT s.*, k.Description, k.TaskParentID, k.SequenceNo, k.ActionLink, k.ToolTip, k.ConfirmationQuery, k.ConfirmComplete AS CheckForComplete, k.RollbackDisabled, k.RepeatEnabled, k.ReportInDashboard
FROM WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID WHERE s.InstanceID = instanceID ORDER BY COALESCE(k.TaskParentID, 0), k.SequenceNo, k.TaskID;
