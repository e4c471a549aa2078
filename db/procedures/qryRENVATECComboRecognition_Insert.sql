DELIMITER //
CREATE PROCEDURE qryRENVATECComboRecognition_Insert(IN comboPartPLU VARCHAR(50), IN comboMappingID BIGINT, IN comboPartDescription VARCHAR(255), IN quantity DECIMAL(19,4))
BEGIN
  INSERT INTO ComboRecognition (ComboPartPLU, ComboMappingID, ComboPartDescription, Quantity) VALUES (comboPartPLU, comboMappingID, comboPartDescription, quantity);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
