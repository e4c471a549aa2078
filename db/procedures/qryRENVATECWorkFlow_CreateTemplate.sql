DELIMITER //
CREATE PROCEDURE qryRENVATECWorkFlow_CreateTemplate(IN templateName VARCHAR(100), IN description VARCHAR(255), IN defaultTemplate BOOLEAN)
BEGIN
  INSERT INTO WorkFlowTemplate (TemplateName, Description, DefaultTemplate) VALUES (templateName, description, defaultTemplate);
  SELECT LAST_INSERT_ID() AS TemplateID;
END//
DELIMITER ;
