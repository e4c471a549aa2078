CREATE PROCEDURE qryMMSQueueManager_DeleteByServerInstance(IN seniorServerName VARCHAR(100), IN instanceNo SMALLINT)
DELETE q FROM QueueManager q WHERE q.QueueServer = seniorServerName AND q.InstanceNo = instanceNo;
