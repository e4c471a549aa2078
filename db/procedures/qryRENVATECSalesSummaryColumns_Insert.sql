DROP PROCEDURE IF EXISTS qryRENVATECSalesSummaryColumns_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECSalesSummaryColumns_Insert(IN entityID INT, IN listOfcolumnType TEXT, IN listOfformulaID TEXT, IN listOffieldName TEXT, IN listOfposition TEXT, IN `usage` VARCHAR(50))
BEGIN
  -- the store's columns for this use are replaced by those of the lists, which are separated by commas and read side by side
  DECLARE i INT DEFAULT 1;
  DECLARE n INT DEFAULT IF(IFNULL(listOffieldName, '') = '', 0, LENGTH(listOffieldName) - LENGTH(REPLACE(listOffieldName, ',', '')) + 1);
  DELETE c FROM SalesSummaryColumns c WHERE c.EntityID = entityID AND c.`Usage` = `usage`;
  WHILE i <= n DO
    INSERT INTO SalesSummaryColumns (EntityID, `Usage`, ColumnType, FormulaID, FieldName, Position)
    VALUES (entityID, `usage`, TRIM(SUBSTRING_INDEX(SUBSTRING_INDEX(listOfcolumnType, ',', i), ',', -1)), TRIM(SUBSTRING_INDEX(SUBSTRING_INDEX(listOfformulaID, ',', i), ',', -1)),
            TRIM(SUBSTRING_INDEX(SUBSTRING_INDEX(listOffieldName, ',', i), ',', -1)), CAST(TRIM(SUBSTRING_INDEX(SUBSTRING_INDEX(listOfposition, ',', i), ',', -1)) AS SIGNED));
    SET i = i + 1;
  END WHILE;
END//
DELIMITER ;
