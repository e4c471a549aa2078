CREATE PROCEDURE GetBankingById(IN bankingId BIGINT)
SELECT b.* FROM Banking b WHERE b.BankingID = bankingId;
