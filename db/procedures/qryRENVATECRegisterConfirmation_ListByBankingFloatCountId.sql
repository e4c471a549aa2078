CREATE PROCEDURE qryRENVATECRegisterConfirmation_ListByBankingFloatCountId(IN bankingFloatCountId BIGINT)
SELECT r.RegisterConfirmationId, r.BankingFloatCountId, r.FloatNumber, r.Confirmed FROM RegisterConfirmation r
WHERE r.BankingFloatCountId = bankingFloatCountId ORDER BY r.FloatNumber;
