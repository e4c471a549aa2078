DELIMITER //
-- Runs a task's confirmation query, which reads @storeEntityId and @storeDate and sets @status.
CREATE PROCEDURE qryRENVATECWorkFlowPendingTasks_RunConfirmationQuery(IN confirmationQuery TEXT, IN storeEntityId BIGINT, IN storeDate DATETIME, INOUT status INT)
BEGIN
  SET @storeEntityId = storeEntityId, @storeDate = storeDate, @status = status;
  EXECUTE IMMEDIATE confirmationQuery;
  SET status = @status;
END//
DELIMITER ;
