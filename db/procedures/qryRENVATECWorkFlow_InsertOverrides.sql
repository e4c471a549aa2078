CREATE PROCEDURE qryRENVATECWorkFlow_InsertOverrides(IN taskID BIGINT, IN overridenTaskID BIGINT)
INSERT INTO WorkFlowOverride (TaskID, OverridenTaskID) VALUES (taskID, overridenTaskID);
