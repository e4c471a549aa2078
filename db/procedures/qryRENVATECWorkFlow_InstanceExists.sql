CREATE PROCEDURE qryRENVATECWorkFlow_InstanceExists(IN entityId BIGINT, IN dateValue DATETIME)
SELECT i.InstanceID FROM WorkFlowInstance i WHERE i.EntityID = entityId AND i.BusinessDay = DATE(dateValue) ORDER BY i.InstanceID;
