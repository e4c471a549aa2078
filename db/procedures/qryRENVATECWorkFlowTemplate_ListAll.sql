CREATE PROCEDURE qryRENVATECWorkFlowTemplate_ListAll(IN entityID BIGINT)
SELECT t.TemplateID, t.TemplateName, t.Description, t.DefaultTemplate FROM WorkFlowTemplate t JOIN WorkFlowTemplateEntity e ON e.TemplateID = t.TemplateID
WHERE e.EntityID = entityID ORDER BY t.TemplateName;
