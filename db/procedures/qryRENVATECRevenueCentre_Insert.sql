DELIMITER //
CREATE PROCEDURE qryRENVATECRevenueCentre_Insert(IN revenueCentre VARCHAR(100), IN isDefault BOOLEAN, IN excludeFromTransactionCount BOOLEAN, OUT revenueCentreID TINYINT UNSIGNED)
BEGIN
  INSERT INTO RevenueCentre (RevenueCentre, IsDefault, ExcludeFromTransactionCount) VALUES (revenueCentre, isDefault, excludeFromTransactionCount);
  SET revenueCentreID = LAST_INSERT_ID();
END//
DELIMITER ;
