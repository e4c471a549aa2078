CREATE PROCEDURE qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeIDAndCustomerInformationID(IN rewardsSchemeID BIGINT, IN customerInformationID BIGINT)
  SELECT l.RewardsSchemeUpsellLogID, l.RewardsSchemeID, l.EntityID, l.CustomerInformationID, l.LogDate
  FROM RewardsSchemeUpsellLog l WHERE l.RewardsSchemeID = rewardsSchemeID AND l.CustomerInformationID = customerInformationID ORDER BY l.LogDate, l.RewardsSchemeUpsellLogID;
