CREATE PROCEDURE qryMMSTransactionVariance_UpdateFromPOS(IN transactionVarianceStatusID BIGINT, IN transactionVarianceDetailID BIGINT, IN quantity DOUBLE, IN sales DOUBLE, IN salesUnitAmount DOUBLE)
INSERT INTO TransactionVariance (TransactionVarianceStatusID, TransactionVarianceDetailID, Quantity, Sales, SalesUnitAmount)
VALUES (transactionVarianceStatusID, transactionVarianceDetailID, quantity, sales, salesUnitAmount)
ON DUPLICATE KEY UPDATE Quantity = VALUES(Quantity), Sales = VALUES(Sales), SalesUnitAmount = VALUES(SalesUnitAmount);
