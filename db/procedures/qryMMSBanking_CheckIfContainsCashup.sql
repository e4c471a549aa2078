CREATE PROCEDURE qryMMSBanking_CheckIfContainsCashup(OUT `contains` INT, IN cashupID BIGINT)
-- 1 when a banking takes the cash-up's cash
SET `contains` = (SELECT COUNT(*) > 0 FROM BankingTransaction t WHERE t.TransactionCashDepositID = cashupID AND t.BankingID IS NOT NULL);
