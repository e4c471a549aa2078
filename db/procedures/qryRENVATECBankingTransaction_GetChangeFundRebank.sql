CREATE PROCEDURE qryRENVATECBankingTransaction_GetChangeFundRebank(IN entityID BIGINT, IN calendarDay DATETIME, IN onlyIncludeCurrentDayTransactions BOOLEAN)
-- the change-fund cash waiting to be banked again: of the day only, or of the day and the days before
SELECT IFNULL(SUM(t.ExpectedDeposit), 0) FROM BankingTransaction t
WHERE t.EntityID = entityID AND t.`Type` = 'ChangeFundRebank' AND t.BankingID IS NULL
  AND IF(onlyIncludeCurrentDayTransactions, t.BusinessDay = DATE(calendarDay), t.BusinessDay <= DATE(calendarDay));
