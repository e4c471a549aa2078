CREATE PROCEDURE qryMMSFinancialGroupMember_ListByPettyCashTypeID(IN financialTypeEnum SMALLINT, IN pettyCashTypeID INT)
SELECT g.FinancialGroupMemberID, g.FinancialGroupID, g.CalculationOptionEnum, g.PettyCashTypeID
FROM FinancialGroupMember g JOIN FinancialTypeMember m ON m.FinancialGroupID = g.FinancialGroupID
WHERE m.FinancialTypeID = financialTypeEnum AND g.PettyCashTypeID = pettyCashTypeID ORDER BY m.SortOrder, g.FinancialGroupMemberID;
