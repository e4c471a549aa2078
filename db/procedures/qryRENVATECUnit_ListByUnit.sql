CREATE PROCEDURE qryRENVATECUnit_ListByUnit(IN unit VARCHAR(20))
SELECT u.* FROM Unit u WHERE u.sFromUnit_cd = unit OR u.sToUnit_cd = unit ORDER BY u.sFromUnit_cd, u.sToUnit_cd;
