DELIMITER //
-- Starts an instance of the template of this name that the entity is linked to, else the default one of that name, with a not-started status row for each active task.
CREATE PROCEDURE qryRENVATECWorkFlow_CreateInstanceTasksDefault(IN entityID BIGINT, IN userID BIGINT, IN currentDate DATETIME, IN businessDay DATETIME, IN templateName VARCHAR(100))
BEGIN
  DECLARE chosen BIGINT;
  SELECT t.TemplateID INTO chosen FROM WorkFlowTemplate t LEFT JOIN WorkFlowTemplateEntity e ON e.TemplateID = t.TemplateID AND e.EntityID = entityID
  WHERE t.TemplateName = templateName AND (e.EntityID IS NOT NULL OR t.DefaultTemplate) ORDER BY e.EntityID IS NULL, t.TemplateID LIMIT 1;
  CALL qryRENVATECWorkFlow_CreateInstanceTasks(entityID, userID, currentDate, businessDay, templateName, chosen);
END//
DELIMITER ;
