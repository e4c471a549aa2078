CREATE PROCEDURE qryMMSVendorDistributionFormat_Insert(IN vendorDistributionFormatID BIGINT, IN phase INT, IN name VARCHAR(100), IN xslTstring MEDIUMTEXT, IN active BOOLEAN)
INSERT INTO VendorDistributionFormat (VendorDistributionFormatID, Phase, Name, XSLTString, Active) VALUES (vendorDistributionFormatID, phase, name, xslTstring, active);
