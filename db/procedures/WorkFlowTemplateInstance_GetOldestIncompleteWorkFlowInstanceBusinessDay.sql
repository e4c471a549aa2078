CREATE PROCEDURE WorkFlowTemplateInstance_GetOldestIncompleteWorkFlowInstanceBusinessDay(IN entityId BIGINT)
SELECT MIN(i.BusinessDay) FROM WorkFlowInstance i WHERE i.EntityID = entityId AND EXISTS (SELECT 1 FROM WorkFlowTasksStatus s WHERE s.InstanceID = i.InstanceID AND s.StatusID <> 4);
