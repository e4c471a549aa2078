CREATE PROCEDURE qryRENVATECWorkFlow_SaveTask(IN description VARCHAR(255), IN actionLink VARCHAR(500), IN repeatEnabled BOOLEAN, IN rollbackDisabled BOOLEAN, IN confirmComplete BOOLEAN,
  IN allowReadOnlyAccess BOOLEAN, IN contextCompleteOverridesConfirmationQuery BOOLEAN, IN taskID BIGINT, IN notCompleteMessage VARCHAR(500), IN toolTip VARCHAR(500),
  IN startTime VARCHAR(10), IN endTime VARCHAR(10), IN runOnce BOOLEAN, IN disableClickAfterComplete BOOLEAN, IN newBrowserWindow BOOLEAN, IN reportInDashboard BOOLEAN, IN autoRollback BOOLEAN)
UPDATE WorkFlowTasks t SET t.Description = description, t.ActionLink = actionLink, t.RepeatEnabled = repeatEnabled, t.RollbackDisabled = rollbackDisabled,
  t.ConfirmComplete = confirmComplete, t.AllowReadOnlyAccess = allowReadOnlyAccess, t.ContextCompleteOverridesConfirmationQuery = contextCompleteOverridesConfirmationQuery,
  t.NotCompleteMessage = notCompleteMessage, t.ToolTip = toolTip, t.StartTime = startTime, t.EndTime = endTime, t.RunOnce = runOnce,
  t.DisableClickAfterComplete = disableClickAfterComplete, t.NewBrowserWindow = newBrowserWindow, t.ReportInDashboard = reportInDashboard, t.AutoRollback = autoRollback
WHERE t.TaskID = taskID;
