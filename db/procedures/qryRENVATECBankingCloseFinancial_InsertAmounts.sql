CREATE PROCEDURE qryRENVATECBankingCloseFinancial_InsertAmounts(IN bankingCloseID BIGINT, IN financialTypeEnum INT, IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN businessDay DATETIME)
-- one row a group of the type: the store's POS control info and petty cash of the group's members over the trading window
INSERT INTO BankingCloseFinancial (BankingCloseID, FinancialTypeID, FinancialGroupID, BusinessDay, Amount)
SELECT bankingCloseID, m.FinancialTypeID, m.FinancialGroupID, DATE(businessDay),
  IFNULL((SELECT SUM(t.ControlInfoAmount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = m.FinancialGroupID AND t.EntityID = entityID AND t.TransactionDate >= openDate AND t.TransactionDate <= closeDate), 0)
  + IFNULL((SELECT SUM(p.TotalAmount) FROM TransactionPettyCash p JOIN FinancialGroupMember g ON g.PettyCashTypeID = p.PettyCashTypeID
    WHERE g.FinancialGroupID = m.FinancialGroupID AND p.EntityId = entityID AND p.Transactiondate >= openDate AND p.Transactiondate <= closeDate), 0)
FROM FinancialTypeMember m WHERE m.FinancialTypeID = financialTypeEnum AND m.Active;
