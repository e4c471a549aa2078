CREATE PROCEDURE qryMMSTransactionCashDeposit_Update(IN TransactionCashDepositID BIGINT, IN ClerkName VARCHAR(100), IN StartDate DATETIME, IN EndDate DATETIME, IN RegisterCountRefID BIGINT,
  IN FloatCountRefID BIGINT, IN StartingFloatCountRefID BIGINT, IN EFTPOS DECIMAL(19,4), IN CashOver DECIMAL(19,4), IN CashDeposit DECIMAL(19,4), IN CheckDeposit DECIMAL(19,4), IN Amt_Skims DECIMAL(19,4),
  IN CouponCount INT, IN RegisterSales DECIMAL(19,4), IN RegisterNumber INT, IN IsAuthorized BOOLEAN, IN CashFloat2 DECIMAL(19,4), IN LinkedTotalBanking DECIMAL(19,4))
UPDATE TransactionCashDeposit d SET d.ClerkName = ClerkName, d.StartDate = StartDate, d.EndDate = EndDate, d.RegisterCountRefID = RegisterCountRefID, d.FloatCountRefID = FloatCountRefID,
  d.StartingFloatCountRefID = StartingFloatCountRefID, d.EFTPOS = EFTPOS, d.CashOver = CashOver, d.CashDeposit = CashDeposit, d.CheckDeposit = CheckDeposit, d.Amt_Skims = Amt_Skims,
  d.CouponCount = CouponCount, d.RegisterSales = RegisterSales, d.RegisterNumber = RegisterNumber, d.IsAuthorized = IsAuthorized, d.CashFloat2 = CashFloat2, d.LinkedTotalBanking = LinkedTotalBanking
WHERE d.TransactionCashDepositID = TransactionCashDepositID;
