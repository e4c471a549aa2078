CREATE PROCEDURE qryRENVATECWorkFlowTaskStatus_UpdateStatus(IN workFlowStatusID BIGINT, IN statusID INT)
UPDATE WorkFlowTasksStatus s SET s.StatusID = statusID WHERE s.WorkFlowStatusID = workFlowStatusID;
