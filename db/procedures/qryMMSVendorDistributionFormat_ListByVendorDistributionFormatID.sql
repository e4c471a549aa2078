CREATE PROCEDURE qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID(IN vendorDistributionFormatID BIGINT)
SELECT f.VendorDistributionFormatID, f.VendorDistributionMethodID, f.Phase, f.Name, f.XSLTString, f.Active FROM VendorDistributionFormat f WHERE f.VendorDistributionFormatID = vendorDistributionFormatID;
