CREATE PROCEDURE qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised(OUT authorised INT, IN floatCountID BIGINT)
SET authorised = (SELECT COUNT(*) FROM BankingFloatCount f WHERE f.FloatCountID = floatCountID AND f.Authorised);
