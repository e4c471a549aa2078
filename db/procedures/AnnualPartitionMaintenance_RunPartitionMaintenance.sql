DROP PROCEDURE IF EXISTS AnnualPartitionMaintenance_RunPartitionMaintenance;
DELIMITER //
CREATE PROCEDURE AnnualPartitionMaintenance_RunPartitionMaintenance(IN script VARCHAR(128))
BEGIN
  -- a table's partition script is the stored procedure of that name
  IF NOT EXISTS (SELECT 1 FROM information_schema.ROUTINES r WHERE r.ROUTINE_SCHEMA = DATABASE() AND r.ROUTINE_TYPE = 'PROCEDURE' AND r.ROUTINE_NAME = script) THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The partition script is not a procedure of this database';
  END IF;
  EXECUTE IMMEDIATE CONCAT('CALL `', script, '`()');
END//
DELIMITER ;
