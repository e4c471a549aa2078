CREATE PROCEDURE qryMMSFinancialGroupMember_Update(IN financialGroupMemberID SMALLINT, IN financialGroupID SMALLINT, IN calculationOptionEnum TINYINT UNSIGNED, IN paymentTypeID SMALLINT,
  IN controlInfoID BIGINT, IN pettyCashTypeID INT, IN cashDepositFinancialTypeID SMALLINT)
UPDATE FinancialGroupMember g SET g.FinancialGroupID = financialGroupID, g.CalculationOptionEnum = calculationOptionEnum, g.PaymentTypeID = NULLIF(paymentTypeID, 0),
  g.ControlInfoID = NULLIF(controlInfoID, 0), g.PettyCashTypeID = NULLIF(pettyCashTypeID, 0), g.CashDepositFinancialTypeID = NULLIF(cashDepositFinancialTypeID, 0)
WHERE g.FinancialGroupMemberID = financialGroupMemberID;
