CREATE PROCEDURE qryRENVATECRewardsBalance_DeleteByID(IN rewardsCustomerPointsID BIGINT)
  DELETE p FROM RewardsCustomerPoints p WHERE p.RewardsCustomerPointsID = rewardsCustomerPointsID;
