CREATE PROCEDURE qryMMSBankingPettyCashRecon_GetByID(IN bankingPettyCashReconID BIGINT)
SELECT r.* FROM BankingPettyCashRecon r WHERE r.BankingPettyCashReconID = bankingPettyCashReconID;
