DROP PROCEDURE IF EXISTS QueueTaskRetryCount;
CREATE PROCEDURE QueueTaskRetryCount(IN taskQueueMessageID BIGINT)
SELECT t.RetriesCount - m.RetryCount AS RetriesLeft FROM TaskQueueMessage m JOIN ServiceMethodTask t ON t.NameId = m.TaskNameID WHERE m.TaskQueueMessageID = taskQueueMessageID;
