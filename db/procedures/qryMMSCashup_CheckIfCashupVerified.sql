CREATE PROCEDURE qryMMSCashup_CheckIfCashupVerified(OUT retVal INT, IN cashupID BIGINT)
-- 0 not verified, 1 by a team member, 2 by a manager
SET retVal = IFNULL((SELECT d.VerifiedLevel FROM TransactionCashDeposit d WHERE d.TransactionCashDepositID = cashupID), 0);
