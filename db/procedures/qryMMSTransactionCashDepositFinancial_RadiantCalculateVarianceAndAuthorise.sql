CREATE PROCEDURE qryMMSTransactionCashDepositFinancial_RadiantCalculateVarianceAndAuthorise(IN transactionCashDepositID BIGINT, IN transactionCashCountID BIGINT, IN financialType SMALLINT)
-- the Radiant shift's variance is taken as the Breeze one's: its groups against the cashier's count (qryMMSTransactionCashDepositFinancial_BreezeCalculateVa_2147ADB3 is the name that db/load.sh gives the Breeze procedure)
CALL qryMMSTransactionCashDepositFinancial_BreezeCalculateVa_2147ADB3(transactionCashDepositID, transactionCashCountID, financialType);
