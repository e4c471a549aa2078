CREATE PROCEDURE qryMMSFinancialGroups_GetByFinancialGroupID(IN financialGroupID SMALLINT)
SELECT g.FinancialGroupID, g.Description, s.ParentFinancialGroupID, (SELECT MIN(m.SortOrder) FROM FinancialTypeMember m WHERE m.FinancialGroupID = g.FinancialGroupID) AS SortOrder
FROM FinancialGroups g LEFT JOIN FinancialSubGroup s ON s.ChildFinancialGroupID = g.FinancialGroupID
WHERE g.FinancialGroupID = financialGroupID;
