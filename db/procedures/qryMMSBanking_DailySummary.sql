CREATE PROCEDURE qryMMSBanking_DailySummary(IN entityID BIGINT, IN selectedDate DATETIME, IN useBusinessDayLogic BOOLEAN)
-- the day's banking close with the cash of the day's cash-ups (by business day, or by the day they started on)
SELECT c.BankingCloseID, c.EntityID, c.BankingDate, c.Eftpos, c.Withhold, c.Rebank, c.PettyCash, c.SpecialDeposits, c.Vouchers, c.Cheques, c.Catering, c.CashOut, c.VoucherCheques,
  c.GiftCertificateSold, c.GiftCertificateRedeemed, c.CashVariance, c.CashupPreviousDeposit, c.LoyaltyCard, c.NonSales, c.PaidIn, c.Comments, c.AuthorisedByUsername, c.Authorised,
  (SELECT IFNULL(SUM(d.CashDeposit), 0) FROM TransactionCashDeposit d WHERE d.EntityID = entityID
    AND IF(useBusinessDayLogic, d.BusinessDay = DATE(selectedDate), d.StartDate >= DATE(selectedDate) AND d.StartDate < DATE(selectedDate) + INTERVAL 1 DAY)) AS CashupDeposit
FROM BankingClose c WHERE c.EntityID = entityID AND c.BankingDate = DATE(selectedDate);
