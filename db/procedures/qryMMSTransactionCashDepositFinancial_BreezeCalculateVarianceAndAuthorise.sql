DELIMITER //
CREATE PROCEDURE qryMMSTransactionCashDepositFinancial_BreezeCalculateVarianceAndAuthorise(IN transactionCashDepositID BIGINT, IN transactionCashCountID BIGINT, IN financialType SMALLINT)
BEGIN
  -- the deposit expects the sum of its groups of the type (a group whose OperationEnum is 2 is taken off); the count's total is what the cashier hands in
  DECLARE expected DECIMAL(19,4);
  DECLARE counted DECIMAL(19,4);
  SET expected = (SELECT IFNULL(SUM(IF(m.OperationEnum = 2, -f.Amount, f.Amount)), 0) FROM TransactionCashDepositFinancial f
    JOIN FinancialTypeMember m ON m.FinancialGroupID = f.FinancialGroupID AND m.FinancialTypeID = f.FinancialTypeID
    WHERE f.TransactionCashDepositID = transactionCashDepositID AND f.FinancialTypeID = financialType);
  SET counted = (SELECT IFNULL(c.Total, 0) FROM TransactionCashCount c WHERE c.TransactionCashCountID = transactionCashCountID);
  UPDATE TransactionCashDeposit d SET d.RegisterCountRefID = transactionCashCountID, d.CashDeposit = counted, d.CashOver = counted - expected, d.IsAuthorized = TRUE
  WHERE d.TransactionCashDepositID = transactionCashDepositID;
END//
DELIMITER ;
