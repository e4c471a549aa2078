CREATE PROCEDURE qryRENVATECOffline_GetBankingFloatCount(IN floatCountID BIGINT)
SELECT f.* FROM BankingFloatCount f WHERE f.FloatCountID = floatCountID;
