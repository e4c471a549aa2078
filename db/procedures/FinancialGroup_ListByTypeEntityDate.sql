CREATE PROCEDURE FinancialGroup_ListByTypeEntityDate(IN financialTypeEnum SMALLINT, IN entityId BIGINT, IN businessDate DATETIME)
-- each group of the type with the amount that the store's cash-ups of the day give it
SELECT m.FinancialGroupID, g.Description, m.SortOrder, m.OperationEnum,
  (SELECT IFNULL(SUM(f.Amount), 0) FROM TransactionCashDepositFinancial f JOIN TransactionCashDeposit d ON d.TransactionCashDepositID = f.TransactionCashDepositID
    WHERE f.FinancialGroupID = m.FinancialGroupID AND f.FinancialTypeID = m.FinancialTypeID AND d.EntityID = entityId AND d.BusinessDay = DATE(businessDate)) AS Amount
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
WHERE m.FinancialTypeID = financialTypeEnum AND m.Active ORDER BY m.SortOrder, g.FinancialGroupID;
