CREATE PROCEDURE qryRENVATECWorkFlow_InsertDependency(IN taskID BIGINT, IN dependentTaskID BIGINT)
INSERT INTO WorkFlowDependency (TaskID, DependentTaskID) VALUES (taskID, dependentTaskID);
