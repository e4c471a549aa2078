CREATE PROCEDURE qryRENVATECWorkFlow_InsertTemplateEntity(IN templateId BIGINT, IN entityId BIGINT)
INSERT IGNORE INTO WorkFlowTemplateEntity (TemplateID, EntityID) VALUES (templateId, entityId);
