CREATE PROCEDURE qryRENVATECRevenueCentre_GetByID(IN revenueCentreID TINYINT UNSIGNED)
  SELECT r.RevenueCentreID, r.RevenueCentre, r.IsDefault, r.ExcludeFromTransactionCount FROM RevenueCentre r WHERE r.RevenueCentreID = revenueCentreID;
