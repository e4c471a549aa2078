CREATE PROCEDURE qryMMSUnitOfMeasure_LoadConvertibleUnits(IN toUnitID INT)
-- The unit itself and every unit with a conversion to or from it.
SELECT DISTINCT u.* FROM UnitOfMeasure t JOIN UnitOfMeasure u
  ON u.UnitOfMeasureID = t.UnitOfMeasureID
  OR EXISTS (SELECT 1 FROM Unit c WHERE (c.sFromUnit_cd = u.UomName AND c.sToUnit_cd = t.UomName) OR (c.sFromUnit_cd = t.UomName AND c.sToUnit_cd = u.UomName))
WHERE t.UnitOfMeasureID = toUnitID
ORDER BY u.UomName;
