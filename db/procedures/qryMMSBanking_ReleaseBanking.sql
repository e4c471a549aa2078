CREATE PROCEDURE qryMMSBanking_ReleaseBanking(IN bankingID BIGINT)
-- the banking is opened again for change: no longer completed
UPDATE Banking b SET b.Completed = FALSE, b.LastModified = NOW() WHERE b.BankingID = bankingID AND b.Completed;
