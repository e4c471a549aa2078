CREATE PROCEDURE qryMMSUnitOfMeasure_Update(IN uomID SMALLINT, IN name VARCHAR(20), IN `desc` VARCHAR(100))
UPDATE UnitOfMeasure u SET u.UomName = name, u.Description = `desc` WHERE u.UnitOfMeasureID = uomID;
