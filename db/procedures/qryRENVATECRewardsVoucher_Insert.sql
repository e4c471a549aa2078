DELIMITER //
CREATE PROCEDURE qryRENVATECRewardsVoucher_Insert(IN customerInformationID BIGINT, IN rewardsSchemeID BIGINT, IN entityID BIGINT, IN message VARCHAR(1000), IN voucherExpires INT)
BEGIN
  INSERT INTO RewardsVoucher (CustomerInformationID, RewardsSchemeID, EntityID, Message, DateIssued, DateExpires)
  VALUES (customerInformationID, rewardsSchemeID, entityID, message, NOW(), DATE_ADD(NOW(), INTERVAL voucherExpires DAY));
  SELECT LAST_INSERT_ID() AS keycolumn;
END//
DELIMITER ;
