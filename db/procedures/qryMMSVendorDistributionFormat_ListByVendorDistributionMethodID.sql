CREATE PROCEDURE qryMMSVendorDistributionFormat_ListByVendorDistributionMethodID(IN vendorDistributionMethodID BIGINT)
SELECT f.VendorDistributionFormatID, f.VendorDistributionMethodID, f.Phase, f.Name, f.XSLTString, f.Active FROM VendorDistributionFormat f WHERE f.VendorDistributionMethodID = vendorDistributionMethodID ORDER BY f.Phase, f.VendorDistributionFormatID;
