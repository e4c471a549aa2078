CREATE PROCEDURE qryRENVATECRevenueCentre_GetDefault()
  SELECT r.RevenueCentreID, r.RevenueCentre, r.IsDefault, r.ExcludeFromTransactionCount FROM RevenueCentre r WHERE r.IsDefault ORDER BY r.RevenueCentreID;
