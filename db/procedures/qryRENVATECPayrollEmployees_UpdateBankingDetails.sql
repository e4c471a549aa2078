DROP PROCEDURE IF EXISTS qryRENVATECPayrollEmployees_UpdateBankingDetails;
CREATE PROCEDURE qryRENVATECPayrollEmployees_UpdateBankingDetails(IN systemEmployeeID BIGINT, IN bank VARCHAR(255), IN branch VARCHAR(255), IN bSB VARCHAR(255), IN accountNumber VARCHAR(255), IN account VARCHAR(255))
UPDATE PayrollEmployees p SET p.Bank = bank, p.Branch = branch, p.Bsb = bSB, p.AccountNumber = accountNumber, p.Account = account WHERE p.SystemEmployeeID = systemEmployeeID;
