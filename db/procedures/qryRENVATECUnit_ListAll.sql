CREATE PROCEDURE qryRENVATECUnit_ListAll()
SELECT u.* FROM Unit u ORDER BY u.sFromUnit_cd, u.sToUnit_cd;
