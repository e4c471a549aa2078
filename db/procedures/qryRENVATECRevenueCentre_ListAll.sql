CREATE PROCEDURE qryRENVATECRevenueCentre_ListAll()
  SELECT r.RevenueCentreID, r.RevenueCentre, r.IsDefault, r.ExcludeFromTransactionCount FROM RevenueCentre r ORDER BY r.RevenueCentre;
