CREATE PROCEDURE qryRENVATECWorkFlow_SelectInstanceDescription(IN instanceID BIGINT)
SELECT i.InstanceID, i.TemplateID, t.TemplateName, t.Description, i.EntityID, i.BusinessDay, i.CreatedDate FROM WorkFlowInstance i JOIN WorkFlowTemplate t ON t.TemplateID = i.TemplateID
WHERE i.InstanceID = instanceID;
