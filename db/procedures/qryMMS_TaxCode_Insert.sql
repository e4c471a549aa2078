DELIMITER //
CREATE PROCEDURE qryMMS_TaxCode_Insert(IN description VARCHAR(100), IN tax DOUBLE, IN defaultInItemTaxControl BOOLEAN, OUT newid2 SMALLINT)
BEGIN
  INSERT INTO TaxCode (Description, Tax, DefaultInItemTaxControl) VALUES (description, tax, defaultInItemTaxControl);
  SET newid2 = LAST_INSERT_ID();
  SELECT newid2;
END//
DELIMITER ;
