CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListAltByRegisterNumberForCashup(IN financialTypeEnum SMALLINT, IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN registerNumber INT)
-- the register's POS control info by the financial group of the type its control info belongs to, over the window
SELECT m.FinancialGroupID, g.Description AS FinancialGroup, m.SortOrder, t.ControlInfoID, c.Description, SUM(t.ControlInfoAmount) AS ControlInfoAmount, SUM(t.ControlInfoCount) AS ControlInfoCount
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
  JOIN FinancialGroupMember gm ON gm.ControlInfoID = t.ControlInfoID JOIN FinancialTypeMember m ON m.FinancialGroupID = gm.FinancialGroupID AND m.FinancialTypeID = financialTypeEnum
  JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
WHERE t.EntityID = entityId AND t.RegisterNumber = registerNumber AND t.TransactionDate >= openDate AND t.TransactionDate <= closeDate
GROUP BY m.FinancialGroupID, g.Description, m.SortOrder, t.ControlInfoID, c.Description ORDER BY m.SortOrder, c.Description;
