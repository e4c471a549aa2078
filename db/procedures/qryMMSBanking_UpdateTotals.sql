CREATE PROCEDURE qryMMSBanking_UpdateTotals(IN expectedDepositTotal DECIMAL(19,4), IN actualDepositTotal DECIMAL(19,4), IN bankingID BIGINT, IN cashCountID BIGINT)
UPDATE Banking b SET b.ExpectedDepositTotal = expectedDepositTotal, b.ActualDepositTotal = actualDepositTotal, b.CashCountID = cashCountID, b.LastModified = NOW() WHERE b.BankingID = bankingID;
