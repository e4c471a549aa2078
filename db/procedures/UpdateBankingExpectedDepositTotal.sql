CREATE PROCEDURE UpdateBankingExpectedDepositTotal(IN bankingId BIGINT, IN expectedDepositTotal DOUBLE)
UPDATE Banking b SET b.ExpectedDepositTotal = expectedDepositTotal, b.LastModified = NOW() WHERE b.BankingID = bankingId;
