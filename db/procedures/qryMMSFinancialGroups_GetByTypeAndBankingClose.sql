CREATE PROCEDURE qryMMSFinancialGroups_GetByTypeAndBankingClose(IN financialTypeID SMALLINT, IN bankingCloseID BIGINT)
SELECT g.FinancialGroupID AS FgID, IFNULL(f.Amount, 0) AS Amount, g.Description AS FgDescription, CAST(m.OperationEnum AS CHAR) AS FgOperation, CAST(m.Status AS CHAR) AS FgStatus, m.ZoneID AS FgZoneID
FROM FinancialTypeMember m JOIN FinancialGroups g ON g.FinancialGroupID = m.FinancialGroupID
  LEFT JOIN BankingCloseFinancial f ON f.FinancialGroupID = m.FinancialGroupID AND f.FinancialTypeID = m.FinancialTypeID AND f.BankingCloseID = bankingCloseID
WHERE m.FinancialTypeID = financialTypeID AND m.Active ORDER BY m.SortOrder, g.FinancialGroupID;
