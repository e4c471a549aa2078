CREATE PROCEDURE qryMMSBanking_GetDepositInfo(IN entityID BIGINT, IN calendarDay DATETIME, IN showIncompleteBankings BOOLEAN)
-- the day's bankings with what they bank (completed ones only, unless incomplete ones are asked for)
SELECT b.BankingID, b.EntityID, b.TransactionDate AS BankingDate, b.ActualDepositTotal AS BankingAmount, b.BankingTypeID AS BankingType, b.BEDEnvelopeNumber, b.PreparedByName,
  b.PreparedByAuthorised, b.VerifiedByName, b.VerifiedByAuthorised, b.BankedByName, b.BankedByAuthorised, b.WitnessedByName, b.WitnessedByAuthorised, b.Completed
FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(calendarDay) AND (showIncompleteBankings OR b.Completed)
ORDER BY b.BankingTypeID, b.BankingID;
