CREATE PROCEDURE qryMxC_GetMoniesToBeDeposited_Skims(IN entityID BIGINT, IN businessDay DATETIME, IN bankingID BIGINT)
-- the day's POS skims that no banking other than this one has taken
SELECT IFNULL(SUM(t.ControlInfoAmount), 0) FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.BusinessDay = DATE(businessDay) AND c.ReportGroup = 'Skim'
  AND NOT EXISTS (SELECT 1 FROM BankingTransaction b WHERE b.TransactionControlInfoID = t.TransactionControlInfoID AND b.BankingID <> bankingID);
