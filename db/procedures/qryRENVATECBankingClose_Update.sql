CREATE PROCEDURE qryRENVATECBankingClose_Update(IN depositPMActual DOUBLE, IN bankingDate DATETIME, IN entityId BIGINT)
UPDATE BankingClose c SET c.DepositPMActual = depositPMActual WHERE c.EntityID = entityId AND DATE(c.BankingDate) = DATE(bankingDate);
