CREATE PROCEDURE qryRENVATECQueueManager_DeleteByFQQueueName(IN queuename VARCHAR(300))
DELETE FROM QueueManager WHERE FQQueueName = queuename;
