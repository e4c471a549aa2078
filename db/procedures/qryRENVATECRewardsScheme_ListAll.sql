CREATE PROCEDURE qryRENVATECRewardsScheme_ListAll()
  SELECT s.RewardsSchemeID, s.SchemeName, s.RewardType, s.IsDefault, s.CurrencyID, s.ConversionRate, s.RedeemConversionRate
  FROM RewardsScheme s ORDER BY s.SchemeName, s.RewardsSchemeID;
