CREATE PROCEDURE FinancialGroup_ListCreditTipsFinancialTypeMember()
-- the type members of the credit (card) tips groups
SELECT m.* FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
WHERE g.Description LIKE '%credit%tip%' ORDER BY m.FinancialTypeID, m.SortOrder;
