CREATE PROCEDURE qryMMSTransactionCashDeposit_GetIDByEntityIDMxShiftID(IN entityId BIGINT, IN mxShiftId BIGINT)
SELECT d.TransactionCashDepositID FROM TransactionCashDeposit d WHERE d.EntityID = entityId AND d.MxShiftID = mxShiftId ORDER BY d.TransactionCashDepositID LIMIT 1;
