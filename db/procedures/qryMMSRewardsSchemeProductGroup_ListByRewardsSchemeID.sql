CREATE PROCEDURE qryMMSRewardsSchemeProductGroup_ListByRewardsSchemeID(IN rewardsSchemeID BIGINT)
  SELECT g.RewardsSchemeProductGroupID, g.RewardsSchemeID, g.GroupID, g.RewardValue
  FROM RewardsSchemeProductGroup g WHERE g.RewardsSchemeID = rewardsSchemeID ORDER BY g.GroupID;
