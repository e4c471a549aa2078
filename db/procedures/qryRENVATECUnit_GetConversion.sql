CREATE PROCEDURE qryRENVATECUnit_GetConversion(IN fromUnit VARCHAR(20), IN toUnit VARCHAR(20))
-- The rate from one unit to the other: the stored one, else the inverse of the stored reverse; no row when neither is stored.
SELECT COALESCE(
  (SELECT u.fConversionRate FROM Unit u WHERE u.sFromUnit_cd = fromUnit AND u.sToUnit_cd = toUnit ORDER BY u.sUnitID LIMIT 1),
  (SELECT 1 / u.fConversionRate FROM Unit u WHERE u.sFromUnit_cd = toUnit AND u.sToUnit_cd = fromUnit AND u.fConversionRate <> 0 ORDER BY u.sUnitID LIMIT 1)) AS fConversionRate
FROM DUAL
WHERE EXISTS (SELECT 1 FROM Unit u WHERE (u.sFromUnit_cd = fromUnit AND u.sToUnit_cd = toUnit) OR (u.sFromUnit_cd = toUnit AND u.sToUnit_cd = fromUnit));
