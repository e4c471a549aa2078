CREATE PROCEDURE qryMMSFinancialGroups_ListExistingFinancialGroups(IN financialTypeEnum SMALLINT)
-- the groups not yet assigned to the type
SELECT g.FinancialGroupID, g.Description FROM FinancialGroups g
WHERE NOT EXISTS (SELECT 1 FROM FinancialTypeMember m WHERE m.FinancialGroupID = g.FinancialGroupID AND m.FinancialTypeID = financialTypeEnum)
ORDER BY g.Description;
