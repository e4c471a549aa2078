DELIMITER //
CREATE PROCEDURE qryRENVATECWorkFlow_DeleteTemplate(IN templateID BIGINT)
BEGIN
  DELETE FROM WorkFlowTemplateEntity WHERE WorkFlowTemplateEntity.TemplateID = templateID;
  DELETE FROM WorkFlowTemplate WHERE WorkFlowTemplate.TemplateID = templateID;
END//
DELIMITER ;
