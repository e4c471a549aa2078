DELIMITER //
CREATE PROCEDURE qryMMSFinancialGroups_InsertFinancialGroup(IN description VARCHAR(100), OUT financialGroupID SMALLINT)
BEGIN
  INSERT INTO FinancialGroups (Description) VALUES (description);
  SET financialGroupID = LAST_INSERT_ID();
END//
DELIMITER ;
