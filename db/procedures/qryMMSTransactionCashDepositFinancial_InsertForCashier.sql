CREATE PROCEDURE qryMMSTransactionCashDepositFinancial_InsertForCashier(IN transactionCashDepositId BIGINT, IN financialTypeEnum SMALLINT, IN entityId BIGINT, IN openDate DATETIME,
  IN closeDate DATETIME, IN clerkName VARCHAR(100), IN clerkId INT, IN businessDay DATETIME, IN shiftNumber BIGINT, IN byShift BOOLEAN)
-- one row a group of the type: the cashier's POS control info and petty cash of the group's members, over the shift (byShift) or the open-close window
INSERT INTO TransactionCashDepositFinancial (TransactionCashDepositID, FinancialTypeID, FinancialGroupID, Amount, Quantity)
SELECT transactionCashDepositId, m.FinancialTypeID, m.FinancialGroupID,
  IFNULL((SELECT SUM(t.ControlInfoAmount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = m.FinancialGroupID AND t.EntityID = entityId
      AND IF(byShift, t.BusinessDay = businessDay AND t.CurrentShiftNumber = shiftNumber AND t.ClerkID = clerkId, t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND t.ClerkName = clerkName)), 0)
  + IFNULL((SELECT SUM(p.TotalAmount) FROM TransactionPettyCash p JOIN FinancialGroupMember g ON g.PettyCashTypeID = p.PettyCashTypeID
    WHERE g.FinancialGroupID = m.FinancialGroupID AND p.EntityId = entityId
      AND IF(byShift, p.BusinessDay = businessDay AND p.ShiftNumber = shiftNumber AND p.ClerkID = clerkId, p.Transactiondate >= openDate AND p.Transactiondate <= closeDate AND p.ClerkIDName = clerkName)), 0),
  IFNULL((SELECT SUM(t.ControlInfoCount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = m.FinancialGroupID AND t.EntityID = entityId
      AND IF(byShift, t.BusinessDay = businessDay AND t.CurrentShiftNumber = shiftNumber AND t.ClerkID = clerkId, t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND t.ClerkName = clerkName)), 0)
FROM FinancialTypeMember m WHERE m.FinancialTypeID = financialTypeEnum AND m.Active;
