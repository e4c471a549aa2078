CREATE PROCEDURE qryRENVATECRevenueCentre_DeleteByName(IN revenueCentre VARCHAR(100))
  DELETE r FROM RevenueCentre r WHERE r.RevenueCentre = revenueCentre;
