CREATE PROCEDURE qryMMSUnitOfMeasure_LoadByUnit(IN unit VARCHAR(20))
SELECT u.* FROM UnitOfMeasure u WHERE u.UomName = unit;
