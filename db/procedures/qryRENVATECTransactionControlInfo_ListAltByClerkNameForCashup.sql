CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListAltByClerkNameForCashup(IN financialType SMALLINT, IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN clerkName VARCHAR(50),
  IN clerkId INT, IN businessDay DATETIME, IN shiftNumber BIGINT, IN byShift BOOLEAN)
-- the cashier's POS control info by the financial group of the type its control info belongs to, over the shift (byShift) or the window
SELECT m.FinancialGroupID, g.Description AS FinancialGroup, m.SortOrder, t.ControlInfoID, c.Description, SUM(t.ControlInfoAmount) AS ControlInfoAmount, SUM(t.ControlInfoCount) AS ControlInfoCount
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
  JOIN FinancialGroupMember gm ON gm.ControlInfoID = t.ControlInfoID JOIN FinancialTypeMember m ON m.FinancialGroupID = gm.FinancialGroupID AND m.FinancialTypeID = financialType
  JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
WHERE t.EntityID = entityId
  AND IF(byShift, t.BusinessDay = DATE(businessDay) AND t.CurrentShiftNumber = shiftNumber AND t.ClerkID = clerkId, t.TransactionDate >= startDate AND t.TransactionDate <= endDate AND t.ClerkName = clerkName)
GROUP BY m.FinancialGroupID, g.Description, m.SortOrder, t.ControlInfoID, c.Description ORDER BY m.SortOrder, c.Description;
