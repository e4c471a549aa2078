CREATE PROCEDURE qryMMSBanking_CheckIfBankingAuthorised(OUT authorisedCount INT, IN bankingID BIGINT)
SET authorisedCount = (SELECT COUNT(*) FROM Banking b WHERE b.BankingID = bankingID AND b.Completed);
