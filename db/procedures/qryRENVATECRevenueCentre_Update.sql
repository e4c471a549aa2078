CREATE PROCEDURE qryRENVATECRevenueCentre_Update(IN revenueCentreID TINYINT UNSIGNED, IN revenueCentre VARCHAR(100), IN isDefault BOOLEAN, IN excludeFromTransactionCount BOOLEAN)
  UPDATE RevenueCentre r SET r.RevenueCentre = revenueCentre, r.IsDefault = isDefault, r.ExcludeFromTransactionCount = excludeFromTransactionCount WHERE r.RevenueCentreID = revenueCentreID;
