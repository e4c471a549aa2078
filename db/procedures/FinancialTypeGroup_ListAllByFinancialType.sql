CREATE PROCEDURE FinancialTypeGroup_ListAllByFinancialType(IN financialTypeEnum SMALLINT)
SELECT m.FinancialTypeMemberID, m.FinancialTypeID, m.FinancialGroupID, g.Description, m.OperationEnum, m.SortOrder, m.Active, m.Status, m.FunctionEnum, m.ZoneID
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
WHERE m.FinancialTypeID = financialTypeEnum ORDER BY m.SortOrder, g.FinancialGroupID;
