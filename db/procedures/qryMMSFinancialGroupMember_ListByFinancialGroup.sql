CREATE PROCEDURE qryMMSFinancialGroupMember_ListByFinancialGroup(IN financialGroupID SMALLINT)
SELECT g.FinancialGroupMemberID, g.FinancialGroupID, g.CalculationOptionEnum, g.PaymentTypeID, g.ControlInfoID, g.PettyCashTypeID, g.CashDepositFinancialTypeID, c.Description AS ControlInfo
FROM FinancialGroupMember g LEFT JOIN ControlInfo c ON c.ControlInfoID = g.ControlInfoID
WHERE g.FinancialGroupID = financialGroupID ORDER BY g.FinancialGroupMemberID;
