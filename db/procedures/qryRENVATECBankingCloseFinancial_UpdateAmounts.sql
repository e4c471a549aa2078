CREATE PROCEDURE qryRENVATECBankingCloseFinancial_UpdateAmounts(IN bankingCloseID BIGINT, IN financialTypeEnum INT, IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN businessDay DATETIME)
-- the close's group amounts again from the store's POS control info and petty cash over the trading window
UPDATE BankingCloseFinancial f SET f.BusinessDay = DATE(businessDay), f.Amount =
  IFNULL((SELECT SUM(t.ControlInfoAmount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND t.EntityID = entityID AND t.TransactionDate >= openDate AND t.TransactionDate <= closeDate), 0)
  + IFNULL((SELECT SUM(p.TotalAmount) FROM TransactionPettyCash p JOIN FinancialGroupMember g ON g.PettyCashTypeID = p.PettyCashTypeID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND p.EntityId = entityID AND p.Transactiondate >= openDate AND p.Transactiondate <= closeDate), 0)
WHERE f.BankingCloseID = bankingCloseID AND f.FinancialTypeID = financialTypeEnum;
