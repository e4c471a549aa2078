CREATE PROCEDURE qryMMSBanking_CheckIfBankingCloseAuthorised(OUT authorisedCount INT, IN bankingID BIGINT)
-- a night banking is authorised with its banking close
SET authorisedCount = (SELECT COUNT(*) FROM BankingClose c WHERE c.BankingCloseID = bankingID AND c.Authorised);
