CREATE PROCEDURE qryRENVATECTransactionControlInfo_Manage_Delete(IN transactionControlInfoID BIGINT, IN userName VARCHAR(256))
-- a user removes only the control info that the user keyed in
DELETE FROM TransactionControlInfo WHERE TransactionControlInfo.TransactionControlInfoID = transactionControlInfoID AND TransactionControlInfo.UserName = userName;
