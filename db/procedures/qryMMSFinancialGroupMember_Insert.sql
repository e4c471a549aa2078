DELIMITER //
CREATE PROCEDURE qryMMSFinancialGroupMember_Insert(IN financialGroupID SMALLINT, IN calculationOptionEnum TINYINT UNSIGNED, IN paymentTypeID SMALLINT, IN controlInfoID BIGINT,
  IN pettyCashTypeID INT, IN cashDepositFinancialTypeID SMALLINT, OUT financialGroupMemberID SMALLINT)
BEGIN
  INSERT INTO FinancialGroupMember (FinancialGroupID, CalculationOptionEnum, PaymentTypeID, ControlInfoID, PettyCashTypeID, CashDepositFinancialTypeID)
  VALUES (financialGroupID, calculationOptionEnum, NULLIF(paymentTypeID, 0), NULLIF(controlInfoID, 0), NULLIF(pettyCashTypeID, 0), NULLIF(cashDepositFinancialTypeID, 0));
  SET financialGroupMemberID = LAST_INSERT_ID();
END//
DELIMITER ;
