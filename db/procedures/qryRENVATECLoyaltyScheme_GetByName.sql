CREATE PROCEDURE qryRENVATECLoyaltyScheme_GetByName(IN schemeName VARCHAR(100))
SELECT SchemeId, Name FROM LoyaltyScheme WHERE LoyaltyScheme.Name = schemeName;
