CREATE PROCEDURE qryMMSBankingClose_Update(IN depositPMActual DOUBLE, IN bankingDate DATETIME, IN entityID BIGINT)
UPDATE BankingClose c SET c.DepositPMActual = depositPMActual WHERE c.EntityID = entityID AND DATE(c.BankingDate) = DATE(bankingDate);
