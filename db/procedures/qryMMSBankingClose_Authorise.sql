CREATE PROCEDURE qryMMSBankingClose_Authorise(IN eftpos DOUBLE, IN withhold DOUBLE, IN rebank DOUBLE, IN cashVariance DOUBLE, IN bankingCloseID BIGINT, IN username VARCHAR(256))
UPDATE BankingClose c SET c.Eftpos = eftpos, c.Withhold = withhold, c.Rebank = rebank, c.CashVariance = cashVariance, c.AuthorisedByUsername = username, c.Authorised = TRUE, c.AuthorisedTime = NOW()
WHERE c.BankingCloseID = bankingCloseID;
