CREATE PROCEDURE qryRENVATECUnit_ListByFromUnitAndToUnit(IN unitFrom VARCHAR(20), IN unitTo VARCHAR(20))
SELECT u.* FROM Unit u WHERE u.sFromUnit_cd = unitFrom AND u.sToUnit_cd = unitTo ORDER BY u.sUnitID;
