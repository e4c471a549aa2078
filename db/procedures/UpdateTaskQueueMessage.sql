DROP PROCEDURE IF EXISTS UpdateTaskQueueMessage;
CREATE PROCEDURE UpdateTaskQueueMessage(IN taskQueueMessageID BIGINT, IN taskNameID BIGINT, IN eventID BIGINT, IN eventName VARCHAR(200), IN entityEventTime DATETIME, IN entityID BIGINT, IN businessDay DATETIME, IN vendorID BIGINT,
  IN integerKeyType VARCHAR(50), IN integerKey INT, IN longKeyType VARCHAR(50), IN longKey BIGINT, IN stringKeyType VARCHAR(50), IN stringKey VARCHAR(200),
  IN executionTime DATETIME, IN retryCount INT, IN status INT, IN comment TEXT, IN completeTime DATETIME)
UPDATE TaskQueueMessage m SET m.TaskNameID = taskNameID, m.EventID = eventID, m.EventName = eventName, m.EntityEventTime = entityEventTime, m.EntityID = entityID,
  m.BusinessDay = businessDay, m.VendorID = vendorID, m.IntegerKeyType = integerKeyType, m.IntegerKey = integerKey, m.LongKeyType = longKeyType, m.LongKey = longKey,
  m.StringKeyType = stringKeyType, m.StringKey = stringKey, m.ExecutionTime = executionTime, m.RetryCount = retryCount, m.Status = status, m.Comment = comment,
  m.CompleteTime = completeTime
WHERE m.TaskQueueMessageID = taskQueueMessageID;
