DELIMITER //
CREATE PROCEDURE qryMMSUnitOfMeasure_Insert(IN name VARCHAR(20), IN `desc` VARCHAR(100), OUT unitOfMeasureId SMALLINT)
BEGIN
  INSERT INTO UnitOfMeasure (UomName, Description) VALUES (name, `desc`);
  SET unitOfMeasureId = LAST_INSERT_ID();
END//
DELIMITER ;
