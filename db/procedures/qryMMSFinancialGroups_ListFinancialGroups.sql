CREATE PROCEDURE qryMMSFinancialGroups_ListFinancialGroups(IN financialTypeEnum SMALLINT)
SELECT g.FinancialGroupID, g.Description, s.ParentFinancialGroupID, m.SortOrder, m.FinancialTypeMemberID, m.OperationEnum, m.Active, m.Status, m.FunctionEnum, m.ZoneID
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID LEFT JOIN FinancialSubGroup s ON s.ChildFinancialGroupID = g.FinancialGroupID
WHERE m.FinancialTypeID = financialTypeEnum ORDER BY m.SortOrder, g.FinancialGroupID;
