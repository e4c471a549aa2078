DROP PROCEDURE IF EXISTS ListWaitingQueueTasks;
CREATE PROCEDURE ListWaitingQueueTasks()
SELECT m.* FROM TaskQueueMessage m WHERE m.Status = 0 AND m.ExecutionTime <= NOW() ORDER BY m.ExecutionTime, m.TaskQueueMessageID;
