CREATE PROCEDURE qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID_WithFeeType(IN transactionDirectDebitTotalID BIGINT)
-- the batch's debits with the title and type of the entity's fee (its latest setting)
SELECT d.*, f.FeeTitle, f.FeeTypeID FROM TransactionDirectDebitDetail d
  LEFT JOIN EntityFee f ON f.EntityFeeId = (SELECT g.EntityFeeId FROM EntityFee g WHERE g.EntityID = d.EntityID AND g.FeeID = d.FeeID ORDER BY g.`Date` DESC LIMIT 1)
WHERE d.TransactionDirectDebitTotalID = transactionDirectDebitTotalID ORDER BY d.TransactionDirectDebitDetailID;
