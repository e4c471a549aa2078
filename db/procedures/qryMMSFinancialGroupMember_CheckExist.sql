CREATE PROCEDURE qryMMSFinancialGroupMember_CheckExist(IN financialGroupID SMALLINT, IN paymentTypeID SMALLINT, IN controlInfoID BIGINT, IN pettyCashTypeID INT, IN cashDepositFinancialTypeID SMALLINT)
SELECT COUNT(*) > 0 FROM FinancialGroupMember g
WHERE g.FinancialGroupID = financialGroupID AND g.PaymentTypeID <=> NULLIF(paymentTypeID, 0) AND g.ControlInfoID <=> NULLIF(controlInfoID, 0)
  AND g.PettyCashTypeID <=> NULLIF(pettyCashTypeID, 0) AND g.CashDepositFinancialTypeID <=> NULLIF(cashDepositFinancialTypeID, 0);
