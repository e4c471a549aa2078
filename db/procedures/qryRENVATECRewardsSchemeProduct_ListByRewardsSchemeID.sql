CREATE PROCEDURE qryRENVATECRewardsSchemeProduct_ListByRewardsSchemeID(IN rewardsSchemeID BIGINT)
  SELECT p.RewardsSchemeProductID, p.RewardsSchemeID, p.SalesItemID, p.RewardValue, s.ItemCode, s.Description
  FROM RewardsSchemeProduct p LEFT JOIN SalesItem s ON s.SalesItemID = p.SalesItemID
  WHERE p.RewardsSchemeID = rewardsSchemeID ORDER BY s.Description, p.SalesItemID;
