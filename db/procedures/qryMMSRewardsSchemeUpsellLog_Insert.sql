DELIMITER //
CREATE PROCEDURE qryMMSRewardsSchemeUpsellLog_Insert(IN rewardsSchemeID BIGINT, IN entityID BIGINT, IN customerInformationID BIGINT)
BEGIN
  INSERT INTO RewardsSchemeUpsellLog (RewardsSchemeID, EntityID, CustomerInformationID) VALUES (rewardsSchemeID, entityID, customerInformationID);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
