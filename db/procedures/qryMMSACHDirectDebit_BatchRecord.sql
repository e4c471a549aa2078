CREATE PROCEDURE qryMMSACHDirectDebit_BatchRecord(IN transactionDirectDebitTotalID BIGINT)
-- the ACH batch header record (type 5, 94 characters, debits only) of the batch's accounts link
SELECT CONCAT('5', '225', RPAD(LEFT(COALESCE(a.RemitterName, ''), 16), 16, ' '), RPAD('', 20, ' '), RPAD(LEFT(COALESCE(a.ACH_CompanyID, ''), 10), 10, ' '), 'PPD',
  RPAD(LEFT(COALESCE(a.DescriptionType, ''), 10), 10, ' '), DATE_FORMAT(t.DirectDebitDate, '%y%m%d'), DATE_FORMAT(t.DirectDebitDate, '%y%m%d'), '   ', '1',
  RPAD(LEFT(COALESCE(a.ACH_ODFI, ''), 8), 8, ' '), LPAD(CAST(t.TransactionDirectDebitTotalID MOD 10000000 AS CHAR), 7, '0')) AS Record
FROM TransactionDirectDebitTotal t JOIN AccountsLink a ON a.AccountsLinkID = t.AccountsLinkID
WHERE t.TransactionDirectDebitTotalID = transactionDirectDebitTotalID;
