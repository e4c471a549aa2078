CREATE PROCEDURE qryMMSVendorDistributionFormat_UpdatePhase(IN vendorDistributionFormatID BIGINT, IN phase INT)
UPDATE VendorDistributionFormat f SET f.Phase = phase WHERE f.VendorDistributionFormatID = vendorDistributionFormatID;
