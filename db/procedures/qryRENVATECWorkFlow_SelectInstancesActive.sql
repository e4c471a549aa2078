CREATE PROCEDURE qryRENVATECWorkFlow_SelectInstancesActive(IN entityID BIGINT, IN userDate DATETIME, IN timeFrame BIGINT)
SELECT i.InstanceID, i.TemplateID, t.TemplateName, t.Description, i.EntityID, i.BusinessDay, i.CreatedDate FROM WorkFlowInstance i JOIN WorkFlowTemplate t ON t.TemplateID = i.TemplateID
WHERE i.EntityID = entityID AND i.BusinessDay BETWEEN DATE(userDate) - INTERVAL timeFrame DAY AND DATE(userDate)
  AND EXISTS (SELECT 1 FROM WorkFlowTasksStatus s WHERE s.InstanceID = i.InstanceID AND s.StatusID <> 4)
ORDER BY i.BusinessDay DESC, i.InstanceID;
