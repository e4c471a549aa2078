CREATE PROCEDURE qryMMSBankingEftposRecon_InsertOrUpdateAmountDeposit(IN entityID BIGINT, IN dateValue DATETIME, IN bankingCloseID BIGINT, IN eftpos DECIMAL(19,4), IN value5 DECIMAL(19,4))
-- the same as qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit: value5 is its cashOut
CALL qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit(entityID, dateValue, bankingCloseID, eftpos, value5);
