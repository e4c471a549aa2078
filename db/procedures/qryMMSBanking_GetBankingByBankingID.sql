CREATE PROCEDURE qryMMSBanking_GetBankingByBankingID(IN bankingId BIGINT)
SELECT b.* FROM Banking b WHERE b.BankingID = bankingId;
