CREATE PROCEDURE qryRENVATECUnit_Insert(IN sFromUnit_cd VARCHAR(20), IN sToUnit_cd VARCHAR(20), IN fConversionRate DOUBLE)
INSERT INTO Unit (sFromUnit_cd, sToUnit_cd, fConversionRate) VALUES (sFromUnit_cd, sToUnit_cd, fConversionRate);
