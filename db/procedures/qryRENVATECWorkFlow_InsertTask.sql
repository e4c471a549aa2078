DELIMITER //
CREATE PROCEDURE qryRENVATECWorkFlow_InsertTask(IN templateId BIGINT, IN description VARCHAR(255), IN taskParentID BIGINT, IN repeatEnabled BOOLEAN, IN confirmComplete BOOLEAN,
  IN allowReadOnlyAccess BOOLEAN, IN contextCompleteOverridesConfirmationQuery BOOLEAN, IN scheduleID BIGINT, IN active BOOLEAN, IN isHolder BOOLEAN, IN startTime VARCHAR(10),
  IN endTime VARCHAR(10), IN runOnce BOOLEAN, IN disableClickAfterComplete BOOLEAN, IN newBrowserWindow BOOLEAN, IN reportInDashboard BOOLEAN, IN autoRollback BOOLEAN)
BEGIN
  INSERT INTO WorkFlowTasks (TemplateID, Description, TaskParentID, SequenceNo, RepeatEnabled, ConfirmComplete, AllowReadOnlyAccess, ContextCompleteOverridesConfirmationQuery,
    ScheduleID, Active, isHolder, StartTime, EndTime, RunOnce, DisableClickAfterComplete, NewBrowserWindow, ReportInDashboard, AutoRollback)
  SELECT templateId, description, taskParentID, COALESCE(MAX(t.SequenceNo), 0) + 1, repeatEnabled, confirmComplete, allowReadOnlyAccess, contextCompleteOverridesConfirmationQuery,
    scheduleID, active, isHolder, startTime, endTime, runOnce, disableClickAfterComplete, newBrowserWindow, reportInDashboard, autoRollback
  FROM WorkFlowTasks t WHERE t.TemplateID = templateId AND t.TaskParentID <=> taskParentID;
  SELECT LAST_INSERT_ID() AS TaskID;
END//
DELIMITER ;
