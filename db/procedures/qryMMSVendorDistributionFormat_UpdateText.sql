CREATE PROCEDURE qryMMSVendorDistributionFormat_UpdateText(IN vendorDistributionFormatID BIGINT, IN xslTscript MEDIUMTEXT)
UPDATE VendorDistributionFormat f SET f.XSLTString = xslTscript WHERE f.VendorDistributionFormatID = vendorDistributionFormatID;
