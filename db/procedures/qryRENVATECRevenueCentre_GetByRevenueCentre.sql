CREATE PROCEDURE qryRENVATECRevenueCentre_GetByRevenueCentre(IN revenueCentre VARCHAR(100))
  SELECT r.RevenueCentreID, r.RevenueCentre, r.IsDefault, r.ExcludeFromTransactionCount FROM RevenueCentre r WHERE r.RevenueCentre = revenueCentre ORDER BY r.RevenueCentreID;
