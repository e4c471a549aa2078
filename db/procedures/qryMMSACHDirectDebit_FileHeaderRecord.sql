CREATE PROCEDURE qryMMSACHDirectDebit_FileHeaderRecord(IN transactionDirectDebitTotalID BIGINT)
-- the ACH file header record (type 1, 94 characters) of the batch's accounts link
SELECT CONCAT('1', '01', LPAD(COALESCE(a.ACH_ImmedDest, ''), 10, ' '), LPAD(COALESCE(a.ACH_ImmedOrig, ''), 10, ' '), DATE_FORMAT(t.DirectDebitDate, '%y%m%d'), '0000', 'A', '094', '10', '1',
  RPAD(COALESCE(a.ACH_ImmedDestName, ''), 23, ' '), RPAD(COALESCE(a.RemitterName, ''), 23, ' '), RPAD(CAST(t.TransactionDirectDebitTotalID AS CHAR), 8, ' ')) AS Record
FROM TransactionDirectDebitTotal t JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID
WHERE t.TransactionDirectDebitTotalID = transactionDirectDebitTotalID;
