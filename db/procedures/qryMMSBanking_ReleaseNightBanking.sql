CREATE PROCEDURE qryMMSBanking_ReleaseNightBanking(IN bankingID BIGINT)
-- a night banking is released with its banking close
UPDATE BankingClose c SET c.Authorised = FALSE WHERE c.BankingCloseID = bankingID AND c.Authorised;
