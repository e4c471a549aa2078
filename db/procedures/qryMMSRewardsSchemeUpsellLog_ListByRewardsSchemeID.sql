CREATE PROCEDURE qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeID(IN rewardsSchemeID BIGINT)
  SELECT l.RewardsSchemeUpsellLogID, l.RewardsSchemeID, l.EntityID, l.CustomerInformationID, l.LogDate
  FROM RewardsSchemeUpsellLog l WHERE l.RewardsSchemeID = rewardsSchemeID ORDER BY l.LogDate, l.RewardsSchemeUpsellLogID;
