CREATE PROCEDURE qryMMSUnitOfMeasure_Delete(IN uomID SMALLINT)
DELETE FROM UnitOfMeasure WHERE UnitOfMeasure.UnitOfMeasureID = uomID;
