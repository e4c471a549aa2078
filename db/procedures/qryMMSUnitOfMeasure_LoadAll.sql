CREATE PROCEDURE qryMMSUnitOfMeasure_LoadAll()
SELECT u.* FROM UnitOfMeasure u ORDER BY u.UomName;
