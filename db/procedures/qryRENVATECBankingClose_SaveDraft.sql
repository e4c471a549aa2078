CREATE PROCEDURE qryRENVATECBankingClose_SaveDraft(IN bankingCloseID BIGINT, IN comments TEXT)
UPDATE BankingClose c SET c.Comments = comments WHERE c.BankingCloseID = bankingCloseID;
