CREATE PROCEDURE qryRENVATECRegisterConfirmation_Insert(IN floatNumber INT, IN bankingFloatCountId BIGINT, IN confirmed BOOLEAN, IN registerConfirmationId BIGINT)
-- a registerConfirmationId above 0 (the mobile client's) is the ID the confirmation is given
INSERT INTO RegisterConfirmation (RegisterConfirmationId, BankingFloatCountId, FloatNumber, Confirmed)
VALUES (NULLIF(registerConfirmationId, 0), bankingFloatCountId, floatNumber, confirmed);
