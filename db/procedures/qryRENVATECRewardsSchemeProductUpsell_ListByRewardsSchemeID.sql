CREATE PROCEDURE qryRENVATECRewardsSchemeProductUpsell_ListByRewardsSchemeID(IN rewardsSchemeID BIGINT)
  SELECT u.RewardsSchemeProductUpsellID, u.RewardsSchemeID, u.SalesItemID, u.UpsellSalesItemID, u.Message, s.Description AS UpsellDescription
  FROM RewardsSchemeProductUpsell u LEFT JOIN SalesItem s ON s.SalesItemID = u.UpsellSalesItemID
  WHERE u.RewardsSchemeID = rewardsSchemeID ORDER BY u.SalesItemID, u.UpsellSalesItemID;
