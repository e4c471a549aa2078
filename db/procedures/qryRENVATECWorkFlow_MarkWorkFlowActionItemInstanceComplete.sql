CREATE PROCEDURE qryRENVATECWorkFlow_MarkWorkFlowActionItemInstanceComplete(IN actionItemInstanceID BIGINT, IN currentEntityTime DATETIME)
UPDATE WorkFlowTasksStatus s SET s.StatusID = 4, s.EndTime = currentEntityTime WHERE s.ActionItemID = actionItemInstanceID;
