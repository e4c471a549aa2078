DELIMITER //
CREATE PROCEDURE qryMMSFinancialTypeMember_Insert(IN financialTypeID SMALLINT, IN financialGroupID SMALLINT, IN operationEnum TINYINT UNSIGNED, IN sortOrder SMALLINT, IN active BOOLEAN,
  IN status TINYINT UNSIGNED, IN functionEnum TINYINT UNSIGNED, IN zoneID INT, OUT financialTypeMemberID SMALLINT)
BEGIN
  INSERT INTO FinancialTypeMember (FinancialTypeID, FinancialGroupID, OperationEnum, SortOrder, Active, Status, FunctionEnum, ZoneID)
  VALUES (financialTypeID, financialGroupID, operationEnum, sortOrder, active, status, functionEnum, zoneID);
  SET financialTypeMemberID = LAST_INSERT_ID();
END//
DELIMITER ;
