CREATE PROCEDURE qryMMSRewardsSchemeUpsellLog_DeleteByID(IN rewardsSchemeUpsellLogID BIGINT)
  DELETE l FROM RewardsSchemeUpsellLog l WHERE l.RewardsSchemeUpsellLogID = rewardsSchemeUpsellLogID;
