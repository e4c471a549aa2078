-- value4: when the status was taken (now for none).
CREATE PROCEDURE UpdateQueueStatus(IN machineName VARCHAR(100), IN queueName VARCHAR(300), IN statusMsg TEXT, IN value4 DATETIME)
UPDATE QueueMonitor q SET q.StatusMsg = statusMsg, q.StatusTime = COALESCE(value4, NOW()) WHERE q.MachineName = machineName AND q.QueueName = queueName;
