CREATE PROCEDURE qryMMSBanking_UpdateExpectedDeposit(IN entityID BIGINT, IN bankingID BIGINT)
UPDATE Banking b SET b.ExpectedDepositTotal = (SELECT IFNULL(SUM(t.ExpectedDeposit), 0) FROM BankingTransaction t WHERE t.BankingID = b.BankingID), b.LastModified = NOW()
WHERE b.BankingID = bankingID AND b.EntityID = entityID;
