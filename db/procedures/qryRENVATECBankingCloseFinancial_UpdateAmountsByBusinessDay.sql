CREATE PROCEDURE qryRENVATECBankingCloseFinancial_UpdateAmountsByBusinessDay(IN bankingCloseID BIGINT, IN financialTypeEnum INT, IN entityID BIGINT, IN businessDay DATETIME)
-- the close's group amounts again from the store's POS control info and petty cash of the business day
UPDATE BankingCloseFinancial f SET f.BusinessDay = DATE(businessDay), f.Amount =
  IFNULL((SELECT SUM(t.ControlInfoAmount) FROM TransactionControlInfo t JOIN FinancialGroupMember g ON g.ControlInfoID = t.ControlInfoID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND t.EntityID = entityID AND t.BusinessDay = DATE(businessDay)), 0)
  + IFNULL((SELECT SUM(p.TotalAmount) FROM TransactionPettyCash p JOIN FinancialGroupMember g ON g.PettyCashTypeID = p.PettyCashTypeID
    WHERE g.FinancialGroupID = f.FinancialGroupID AND p.EntityId = entityID AND p.BusinessDay = DATE(businessDay)), 0)
WHERE f.BankingCloseID = bankingCloseID AND f.FinancialTypeID = financialTypeEnum;
