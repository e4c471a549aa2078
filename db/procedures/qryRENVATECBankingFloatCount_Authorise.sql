CREATE PROCEDURE qryRENVATECBankingFloatCount_Authorise(IN comments VARCHAR(500), IN authorisedBy1 VARCHAR(100), IN authorisedBy2 VARCHAR(100), IN floatcountID BIGINT, IN authorisedTime DATETIME)
UPDATE BankingFloatCount f SET f.Comments = comments, f.AuthorisedBy1 = authorisedBy1, f.AuthorisedBy2 = authorisedBy2, f.Authorised = TRUE, f.AuthorisedTime = authorisedTime
WHERE f.FloatCountID = floatcountID;
