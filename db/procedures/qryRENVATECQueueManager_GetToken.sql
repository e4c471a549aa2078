DROP PROCEDURE IF EXISTS qryRENVATECQueueManager_GetToken;
DELIMITER //
CREATE PROCEDURE qryRENVATECQueueManager_GetToken(IN queuename VARCHAR(300), IN queueserver VARCHAR(100), IN instanceNo SMALLINT, OUT result BOOLEAN)
BEGIN
  INSERT IGNORE INTO QueueManager (FQQueueName, QueueServer, InstanceNo, TokenTime) VALUES (queuename, queueserver, instanceNo, NOW());
  SET result = EXISTS (SELECT 1 FROM QueueManager q WHERE q.FQQueueName = queuename AND q.QueueServer = queueserver AND q.InstanceNo = instanceNo);
END//
DELIMITER ;
