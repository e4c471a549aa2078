DROP PROCEDURE IF EXISTS SelectTaskQueueMessage;
CREATE PROCEDURE SelectTaskQueueMessage(IN taskQueueMessageID BIGINT)
SELECT m.* FROM TaskQueueMessage m WHERE m.TaskQueueMessageID = taskQueueMessageID;
