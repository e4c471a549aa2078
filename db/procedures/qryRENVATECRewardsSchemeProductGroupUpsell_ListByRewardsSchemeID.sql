CREATE PROCEDURE qryRENVATECRewardsSchemeProductGroupUpsell_ListByRewardsSchemeID(IN rewardsSchemeID BIGINT)
  SELECT u.RewardsSchemeProductGroupUpsellID, u.RewardsSchemeID, u.GroupID, u.UpsellSalesItemID, u.Message, s.Description AS UpsellDescription
  FROM RewardsSchemeProductGroupUpsell u LEFT JOIN SalesItem s ON s.SalesItemID = u.UpsellSalesItemID
  WHERE u.RewardsSchemeID = rewardsSchemeID ORDER BY u.GroupID, u.UpsellSalesItemID;
