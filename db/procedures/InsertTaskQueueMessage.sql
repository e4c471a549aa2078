DROP PROCEDURE IF EXISTS InsertTaskQueueMessage;
DELIMITER //
CREATE PROCEDURE InsertTaskQueueMessage(OUT taskQueueMessageID BIGINT, IN taskNameID BIGINT, IN eventID BIGINT, IN eventName VARCHAR(200), IN entityEventTime DATETIME, IN entityID BIGINT, IN businessDay DATETIME, IN vendorID BIGINT,
  IN integerKeyType VARCHAR(50), IN integerKey INT, IN longKeyType VARCHAR(50), IN longKey BIGINT, IN stringKeyType VARCHAR(50), IN stringKey VARCHAR(200),
  IN executionTime DATETIME, IN retryCount INT, IN status INT, IN comment TEXT, IN completeTime DATETIME)
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET taskQueueMessageID = (SELECT IFNULL(MAX(m.TaskQueueMessageID), 0) + 1 FROM TaskQueueMessage m);
  INSERT INTO TaskQueueMessage (TaskQueueMessageID, TaskNameID, EventID, EventName, EntityEventTime, EntityID, BusinessDay, VendorID, IntegerKeyType, IntegerKey, LongKeyType, LongKey, StringKeyType, StringKey, ExecutionTime, RetryCount, Status, Comment, CompleteTime)
  VALUES (taskQueueMessageID, taskNameID, eventID, eventName, entityEventTime, entityID, businessDay, vendorID, integerKeyType, integerKey, longKeyType, longKey, stringKeyType, stringKey, executionTime, retryCount, status, comment, completeTime);
END//
DELIMITER ;
