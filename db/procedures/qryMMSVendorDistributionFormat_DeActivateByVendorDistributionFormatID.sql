CREATE PROCEDURE qryMMSVendorDistributionFormat_DeActivateByVendorDistributionFormatID(IN vendorDistributionFormatID BIGINT)
UPDATE VendorDistributionFormat f SET f.Active = 0 WHERE f.VendorDistributionFormatID = vendorDistributionFormatID AND f.Active;
