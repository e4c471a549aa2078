CREATE PROCEDURE qryRENVATECWorkFlow_SelectTemplateEntity(IN templateID BIGINT)
SELECT e.TemplateID, e.EntityID FROM WorkFlowTemplateEntity e WHERE e.TemplateID = templateID ORDER BY e.EntityID;
