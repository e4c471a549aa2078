DELIMITER //
CREATE PROCEDURE qryRENVATECWorkFlowTasksStatus_InsertUpdate(IN workFlowStatusID BIGINT, IN taskID BIGINT, IN instanceID BIGINT, IN statusID BIGINT, IN override VARCHAR(50),
  IN overrideReason VARCHAR(255), IN overrideUserID BIGINT, IN userID BIGINT, IN actionDate DATETIME, IN startTime DATETIME, IN endTime DATETIME, IN workFlowStatusParentID BIGINT,
  IN confirmComplete BOOLEAN, IN actionItemID BIGINT)
BEGIN
  UPDATE WorkFlowTasksStatus s SET s.TaskID = taskID, s.InstanceID = instanceID, s.StatusID = statusID, s.Override = override, s.OverrideReason = overrideReason,
    s.OverrideUserID = overrideUserID, s.UserID = userID, s.ActionDate = actionDate, s.StartTime = startTime, s.EndTime = endTime,
    s.WorkFlowStatusParentID = workFlowStatusParentID, s.ConfirmComplete = confirmComplete, s.ActionItemID = actionItemID
  WHERE s.WorkFlowStatusID = workFlowStatusID;
  IF ROW_COUNT() = 0 AND NOT EXISTS (SELECT 1 FROM WorkFlowTasksStatus s WHERE s.WorkFlowStatusID = workFlowStatusID) THEN
    INSERT INTO WorkFlowTasksStatus (TaskID, InstanceID, StatusID, Override, OverrideReason, OverrideUserID, UserID, ActionDate, StartTime, EndTime, WorkFlowStatusParentID, ConfirmComplete, ActionItemID)
    VALUES (taskID, instanceID, statusID, override, overrideReason, overrideUserID, userID, actionDate, startTime, endTime, workFlowStatusParentID, confirmComplete, actionItemID);
  END IF;
END//
DELIMITER ;
