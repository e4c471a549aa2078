CREATE PROCEDURE qryMMSPolledDataTransactionMessageProcessing_Delete(IN uniqueMessageId VARCHAR(200))
DELETE m FROM PolledDataTransactionMessageProcessing m WHERE m.UniqueMessageId = uniqueMessageId;
