CREATE PROCEDURE qryRENVATECWorkFlow_GetTemplateDetails(IN templateID BIGINT)
SELECT t.TemplateID, t.TemplateName, t.Description, t.DefaultTemplate FROM WorkFlowTemplate t WHERE t.TemplateID = templateID;
