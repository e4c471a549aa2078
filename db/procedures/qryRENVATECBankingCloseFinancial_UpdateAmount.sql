CREATE PROCEDURE qryRENVATECBankingCloseFinancial_UpdateAmount(IN bankingCloseID BIGINT, IN financialGroupID SMALLINT, IN amount DECIMAL(19,4))
UPDATE BankingCloseFinancial f SET f.Amount = amount WHERE f.BankingCloseID = bankingCloseID AND f.FinancialGroupID = financialGroupID;
