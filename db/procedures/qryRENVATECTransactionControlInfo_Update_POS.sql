CREATE PROCEDURE qryRENVATECTransactionControlInfo_Update_POS(IN transactionControlInfoID BIGINT, IN controlInfoAmount DECIMAL(19,4), IN controlInfoCount DOUBLE, IN otherInfo1 VARCHAR(200),
  IN otherInfo2 VARCHAR(200), IN otherInfo3 VARCHAR(200))
UPDATE TransactionControlInfo t SET t.ControlInfoAmount = controlInfoAmount, t.ControlInfoCount = controlInfoCount, t.OtherInfo1 = otherInfo1, t.OtherInfo2 = otherInfo2, t.OtherInfo3 = otherInfo3
WHERE t.TransactionControlInfoID = transactionControlInfoID;
