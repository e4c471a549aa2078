CREATE PROCEDURE qryMMSBankingClose_UpdateAMDeposit(IN depositAM DOUBLE, IN bankingDate DATETIME, IN entityID BIGINT)
UPDATE BankingClose c SET c.DepositAM = depositAM WHERE c.EntityID = entityID AND DATE(c.BankingDate) = DATE(bankingDate);
