CREATE PROCEDURE WorkFlowTemplateInstance_GetMostRecentCompleteWorkFlowInstanceBusinessDay(IN entityId BIGINT)
SELECT MAX(i.BusinessDay) FROM WorkFlowInstance i WHERE i.EntityID = entityId AND NOT EXISTS (SELECT 1 FROM WorkFlowTasksStatus s WHERE s.InstanceID = i.InstanceID AND s.StatusID <> 4);
