CREATE PROCEDURE qryMMSFinancialGroups_GetByTypeAndCashDeposit(IN financialTypeID SMALLINT, IN cashDepositID BIGINT)
SELECT g.FinancialGroupID AS FgID, IFNULL(f.Amount, 0) AS Amount, g.Description AS FgDescription, CAST(m.OperationEnum AS CHAR) AS FgOperation, CAST(m.Status AS CHAR) AS FgStatus, m.ZoneID AS FgZoneID
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
  LEFT JOIN TransactionCashDepositFinancial f ON f.FinancialGroupID = m.FinancialGroupID AND f.FinancialTypeID = m.FinancialTypeID AND f.TransactionCashDepositID = cashDepositID
WHERE m.FinancialTypeID = financialTypeID AND m.Active ORDER BY m.SortOrder, g.FinancialGroupID;
