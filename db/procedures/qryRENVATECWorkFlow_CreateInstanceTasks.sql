DELIMITER //
-- Starts an instance of the named template for the entity's business day, with a not-started status row for each active task, and lists those rows.
CREATE PROCEDURE qryRENVATECWorkFlow_CreateInstanceTasks(IN entityID BIGINT, IN userID BIGINT, IN currentDate DATETIME, IN businessDay DATETIME, IN templateName VARCHAR(100), IN templateID BIGINT)
BEGIN
  DECLARE newInstance BIGINT;
  IF EXISTS (SELECT 1 FROM WorkFlowTemplate t JOIN WorkFlowTasks k ON k.TemplateID = t.TemplateID AND k.Active WHERE t.TemplateID = templateID AND t.TemplateName = templateName) THEN
    INSERT INTO WorkFlowInstance (TemplateID, EntityID, UserID, BusinessDay, CreatedDate) VALUES (templateID, entityID, userID, DATE(businessDay), currentDate);
    SET newInstance = LAST_INSERT_ID();
    INSERT INTO WorkFlowTasksStatus (TaskID, InstanceID, StatusID, UserID, ActionDate, ConfirmComplete)
    SELECT k.TaskID, newInstance, 0, userID, currentDate, k.ConfirmComplete FROM WorkFlowTasks k WHERE k.TemplateID = templateID AND k.Active;
    UPDATE WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID JOIN WorkFlowTasksStatus p ON p.InstanceID = s.InstanceID AND p.TaskID = k.TaskParentID
    SET s.WorkFlowStatusParentID = p.WorkFlowStatusID WHERE s.InstanceID = newInstance;
  END IF;
  SELECT s.InstanceID, k.ScheduleID AS scheduleID, s.WorkFlowStatusID, s.TaskID, k.isHolder,
    IF(k.isHolder, TIMESTAMP(DATE(businessDay), k.StartTime), NULL) AS HolderStartTime, IF(k.isHolder, TIMESTAMP(DATE(businessDay), k.EndTime), NULL) AS HolderEndTime,
    s.WorkFlowStatusParentID, k.Description AS TaskDescription, entityID AS EntityID, s.StatusID, s.UserID, s.ActionDate, s.ConfirmComplete
  FROM WorkFlowTasksStatus s JOIN WorkFlowTasks k ON k.TaskID = s.TaskID WHERE s.InstanceID = newInstance ORDER BY COALESCE(k.TaskParentID, 0), k.SequenceNo, k.TaskID;
END//
DELIMITER ;
