-- the currency and conversion rate of the system, of the store and of the rewards scheme, each under its code
CREATE PROCEDURE qryRENVATECRewardsScheme_ListCurrency(IN entityID BIGINT, IN rewardsSchemeID BIGINT)
  SELECT 'SYSTEM' AS Code, c.CurrencyID, c.ConversionRate FROM `System` s JOIN Currency c ON c.CurrencyID = s.SystemCurrencyID
  UNION ALL
  SELECT 'ENTITY', c.CurrencyID, c.ConversionRate FROM Entity e JOIN Currency c ON c.CurrencyID = e.CurrencyID WHERE e.EntityID = entityID
  UNION ALL
  SELECT 'REWARDSCHEME', r.CurrencyID, r.ConversionRate FROM RewardsScheme r WHERE r.RewardsSchemeID = rewardsSchemeID;
