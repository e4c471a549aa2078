CREATE PROCEDURE qryMMSPolledDataTransactionMessageProcessing_Insert(IN uniqueMessageId VARCHAR(200))
INSERT INTO PolledDataTransactionMessageProcessing (UniqueMessageId, StartedDate) VALUES (uniqueMessageId, NOW());
