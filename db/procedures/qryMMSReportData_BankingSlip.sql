CREATE PROCEDURE qryMMSReportData_BankingSlip(IN bankingID BIGINT)
-- the banking's slip: its store, day, envelope and people, with its bags' count and total
SELECT b.BankingID, b.EntityID, e.StoreNumber, e.Entity, b.TransactionDate, b.BankingTypeID, b.BEDEnvelopeNumber, b.PreparedByName, b.BankedByName, b.WitnessedByName,
  b.ExpectedDepositTotal, b.ActualDepositTotal,
  (SELECT COUNT(*) FROM BankingDeposit d WHERE d.BankingID = b.BankingID AND NOT d.ExcludeFromBanking) AS NumberOfBags,
  (SELECT IFNULL(SUM(d.AmountDeposit), 0) FROM BankingDeposit d WHERE d.BankingID = b.BankingID AND NOT d.ExcludeFromBanking) AS DepositTotal
FROM Banking b LEFT JOIN Entity e ON e.EntityID = b.EntityID
WHERE b.BankingID = bankingID;
