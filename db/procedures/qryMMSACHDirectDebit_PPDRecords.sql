CREATE PROCEDURE qryMMSACHDirectDebit_PPDRecords(IN transactionDirectDebitTotalID BIGINT)
-- one PPD entry detail record (type 6, 94 characters) for each approved, unvoided debit of the batch
SELECT CONCAT('6', RPAD(COALESCE(d.TransactionCode, ''), 2, ' '), RPAD(COALESCE(d.BSBNumber, ''), 9, ' '), RPAD(COALESCE(d.BankAccountNumber, ''), 17, ' '), LPAD(CAST(ROUND(d.Amount * 100) AS CHAR), 10, '0'),
  RPAD(CAST(d.EntityID AS CHAR), 15, ' '), RPAD(LEFT(COALESCE(d.BankAccountTitle, ''), 22), 22, ' '), '  ', '0', RPAD(LEFT(COALESCE(a.ACH_ODFI, ''), 8), 8, ' '), LPAD(CAST(d.TransactionDirectDebitDetailID MOD 10000000 AS CHAR), 7, '0')) AS Record
FROM TransactionDirectDebitDetail d JOIN TransactionDirectDebitTotal t ON t.TransactionDirectDebitTotalID = d.TransactionDirectDebitTotalID JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID
WHERE d.TransactionDirectDebitTotalID = transactionDirectDebitTotalID AND d.Approved <> 0 AND d.Void = 0
ORDER BY d.TransactionDirectDebitDetailID;
