CREATE PROCEDURE qryRENVATECWorkFlow_SetTaskToEnd(IN workFlowStatusID BIGINT)
UPDATE WorkFlowTasksStatus s SET s.EndTime = NOW(), s.StatusID = 4 WHERE s.WorkFlowStatusID = workFlowStatusID;
