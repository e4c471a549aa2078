CREATE PROCEDURE qryMMSCashup_CheckIfCashupAuthorised(OUT retVal INT, IN cashupID BIGINT)
-- 0 not authorised, 1 by a team member, 2 by a manager
SET retVal = IFNULL((SELECT d.AuthorisedLevel FROM TransactionCashDeposit d WHERE d.TransactionCashDepositID = cashupID), 0);
