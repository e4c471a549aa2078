CREATE PROCEDURE qryRENVATECLoyaltySchemeCustomerBalance_AddBenefitPoints(IN CustomerInformationID BIGINT, IN BenefitPoints DECIMAL(18,2), IN Reason VARCHAR(200))
  INSERT INTO LoyaltySchemeCustomerBalance (CustomerInformationID, BenefitPoints, Reason) VALUES (CustomerInformationID, BenefitPoints, Reason)
  ON DUPLICATE KEY UPDATE LoyaltySchemeCustomerBalance.BenefitPoints = LoyaltySchemeCustomerBalance.BenefitPoints + VALUES(BenefitPoints), LoyaltySchemeCustomerBalance.Reason = VALUES(Reason);
