DELIMITER //
CREATE PROCEDURE qryMMSTransactionCashDeposit_InsertAll(IN EntityID BIGINT, IN ClerkName VARCHAR(100), IN StartDate DATETIME, IN EndDate DATETIME, IN RegisterCountRefID BIGINT,
  IN FloatCountRefID BIGINT, IN StartingFloatCountRefID BIGINT, IN EFTPOS DECIMAL(19,4), IN CashOver DECIMAL(19,4), IN CashDeposit DECIMAL(19,4), IN CheckDeposit DECIMAL(19,4),
  IN Amt_Skims DECIMAL(19,4), IN CouponCount INT, IN RegisterSales DECIMAL(19,4), IN RegisterNumber INT, IN IsAuthorized BOOLEAN, IN CashFloat2 DECIMAL(19,4), IN LinkedTotalBanking DECIMAL(19,4))
BEGIN
  -- an offline cash-up as the mobile client hands it in (a cashier close)
  INSERT INTO TransactionCashDeposit (EntityID, `Type`, BusinessDay, ClerkName, StartDate, EndDate, RegisterCountRefID, FloatCountRefID, StartingFloatCountRefID, EFTPOS, CashOver, CashDeposit,
    CheckDeposit, Amt_Skims, CouponCount, RegisterSales, RegisterNumber, IsAuthorized, CashFloat2, LinkedTotalBanking)
  VALUES (EntityID, 1, DATE(StartDate), ClerkName, StartDate, EndDate, IFNULL(RegisterCountRefID, 0), IFNULL(FloatCountRefID, 0), IFNULL(StartingFloatCountRefID, 0), IFNULL(EFTPOS, 0),
    IFNULL(CashOver, 0), IFNULL(CashDeposit, 0), IFNULL(CheckDeposit, 0), IFNULL(Amt_Skims, 0), IFNULL(CouponCount, 0), IFNULL(RegisterSales, 0), IFNULL(RegisterNumber, 0),
    IFNULL(IsAuthorized, FALSE), IFNULL(CashFloat2, 0), IFNULL(LinkedTotalBanking, 0));
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
