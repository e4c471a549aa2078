CREATE PROCEDURE qryMMSFinancialTypeMember_Update(IN financialTypeMemberID SMALLINT, IN financialTypeID SMALLINT, IN financialGroupID SMALLINT, IN operationEnum TINYINT UNSIGNED,
  IN sortOrder SMALLINT, IN active BOOLEAN, IN status TINYINT UNSIGNED, IN functionEnum TINYINT UNSIGNED, IN zoneID INT)
UPDATE FinancialTypeMember m SET m.FinancialTypeID = financialTypeID, m.FinancialGroupID = financialGroupID, m.OperationEnum = operationEnum, m.SortOrder = sortOrder, m.Active = active,
  m.Status = status, m.FunctionEnum = functionEnum, m.ZoneID = zoneID
WHERE m.FinancialTypeMemberID = financialTypeMemberID;
