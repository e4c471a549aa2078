DROP PROCEDURE IF EXISTS qryRENVATECFilterCondition_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECFilterCondition_Insert(IN filterGroupId INT, IN fieldName VARCHAR(200), IN filterOperator INT, IN filterType INT, IN value TEXT, IN `order` INT, OUT filterConditionId INT)
BEGIN
  INSERT INTO FilterCondition (FilterGroupId, FieldName, FilterOperator, FilterType, Value, `Order`) VALUES (filterGroupId, fieldName, filterOperator, filterType, value, `order`);
  SET filterConditionId = LAST_INSERT_ID();
END//
DELIMITER ;
