CREATE PROCEDURE qryRENVATECWorkFlow_SetTaskToBegin(IN workFlowStatusID BIGINT)
UPDATE WorkFlowTasksStatus s SET s.StartTime = NOW(), s.StatusID = 7 WHERE s.WorkFlowStatusID = workFlowStatusID;
