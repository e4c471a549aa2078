CREATE PROCEDURE qryRENVATECTransactionDirectDebitDetail_Update(IN id BIGINT, IN approved INT, IN void INT)
UPDATE TransactionDirectDebitDetail d SET d.Approved = approved, d.Void = void WHERE d.TransactionDirectDebitDetailID = id;
