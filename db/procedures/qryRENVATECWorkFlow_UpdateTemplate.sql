CREATE PROCEDURE qryRENVATECWorkFlow_UpdateTemplate(IN templateName VARCHAR(100), IN description VARCHAR(255), IN defaultTemplate BOOLEAN, IN templateID BIGINT)
UPDATE WorkFlowTemplate t SET t.TemplateName = templateName, t.Description = description, t.DefaultTemplate = defaultTemplate WHERE t.TemplateID = templateID;
