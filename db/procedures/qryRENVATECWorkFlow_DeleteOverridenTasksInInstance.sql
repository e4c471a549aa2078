CREATE PROCEDURE qryRENVATECWorkFlow_DeleteOverridenTasksInInstance(IN instanceID BIGINT)
DELETE s FROM WorkFlowTasksStatus s JOIN WorkFlowOverride o ON o.OverridenTaskID = s.TaskID JOIN WorkFlowTasksStatus b ON b.InstanceID = s.InstanceID AND b.TaskID = o.TaskID
WHERE s.InstanceID = instanceID;
