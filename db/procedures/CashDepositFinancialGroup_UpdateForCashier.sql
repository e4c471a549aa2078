CREATE PROCEDURE CashDepositFinancialGroup_UpdateForCashier(IN cashDepositId BIGINT, IN financialType SMALLINT, IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME,
  IN clerkName VARCHAR(100), IN clerkId INT, IN businessDay DATETIME, IN shiftNumber BIGINT, IN byShift BOOLEAN)
-- the deposit's group amounts again from the cashier's POS control info and petty cash, over the shift (byShift) or the open-close window
UPDATE TransactionCashDepositFinancial f SET
  f.Amount = IFNULL((SELECT SUM(t.ControlInfoAmount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND t.EntityID = entityId
      AND IF(byShift, t.BusinessDay = businessDay AND t.CurrentShiftNumber = shiftNumber AND t.ClerkID = clerkId, t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND t.ClerkName = clerkName)), 0)
  + IFNULL((SELECT SUM(p.TotalAmount) FROM TransactionPettyCash p JOIN FinancialGroupMember g ON g.PettyCashTypeID = p.PettyCashTypeID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND p.EntityId = entityId
      AND IF(byShift, p.BusinessDay = businessDay AND p.ShiftNumber = shiftNumber AND p.ClerkID = clerkId, p.Transactiondate >= openDate AND p.Transactiondate <= closeDate AND p.ClerkIDName = clerkName)), 0),
  f.Quantity = IFNULL((SELECT SUM(t.ControlInfoCount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND t.EntityID = entityId
      AND IF(byShift, t.BusinessDay = businessDay AND t.CurrentShiftNumber = shiftNumber AND t.ClerkID = clerkId, t.TransactionDate >= openDate AND t.TransactionDate <= closeDate AND t.ClerkName = clerkName)), 0)
WHERE f.TransactionCashDepositID = cashDepositId AND f.FinancialTypeID = financialType;
