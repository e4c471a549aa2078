-- The queues to watch: those of the machine named, or all for none.
CREATE PROCEDURE GetQueueData(IN value1 VARCHAR(100))
SELECT q.MachineName, q.QueueName, q.Timeout, q.CounterName, q.LogEnabled FROM QueueMonitor q WHERE value1 IS NULL OR q.MachineName = value1 ORDER BY q.MachineName, q.QueueName;
