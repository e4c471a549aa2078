DELIMITER //
CREATE PROCEDURE qryMMSFinancialTypeMember_UpdateFromExisting(IN financialTypeID SMALLINT, IN financialGroupID SMALLINT)
BEGIN
  -- the group's member under the type takes the settings of its member under another type
  UPDATE FinancialTypeMember m JOIN FinancialTypeMember x ON x.FinancialTypeMemberID = (SELECT MIN(e.FinancialTypeMemberID) FROM FinancialTypeMember e WHERE e.FinancialGroupID = financialGroupID AND e.FinancialTypeID <> financialTypeID)
  SET m.OperationEnum = x.OperationEnum, m.Active = x.Active, m.Status = x.Status, m.FunctionEnum = x.FunctionEnum, m.ZoneID = x.ZoneID
  WHERE m.FinancialGroupID = financialGroupID AND m.FinancialTypeID = financialTypeID;
  SELECT m.FinancialGroupID, s.ParentFinancialGroupID, m.SortOrder FROM FinancialTypeMember m LEFT JOIN FinancialSubGroup s ON s.ChildFinancialGroupID = m.FinancialGroupID
  WHERE m.FinancialGroupID = financialGroupID AND m.FinancialTypeID = financialTypeID;
END //
DELIMITER ;
