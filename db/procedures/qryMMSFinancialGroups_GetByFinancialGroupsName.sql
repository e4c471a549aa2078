CREATE PROCEDURE qryMMSFinancialGroups_GetByFinancialGroupsName(IN financialTypeEnum SMALLINT, IN financialGroupName VARCHAR(100))
SELECT g.FinancialGroupID, g.Description, s.ParentFinancialGroupID, m.SortOrder
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID LEFT JOIN FinancialSubGroup s ON s.ChildFinancialGroupID = g.FinancialGroupID
WHERE m.FinancialTypeID = financialTypeEnum AND g.Description = financialGroupName ORDER BY m.SortOrder, g.FinancialGroupID;
