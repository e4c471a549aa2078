CREATE PROCEDURE qryRENVATECRewardsScheme_GetDefaultScheme(IN rewardType VARCHAR(50))
  SELECT s.RewardsSchemeID, s.SchemeName, s.RewardType, s.IsDefault, s.CurrencyID, s.ConversionRate, s.RedeemConversionRate
  FROM RewardsScheme s WHERE s.RewardType = rewardType AND s.IsDefault ORDER BY s.RewardsSchemeID;
