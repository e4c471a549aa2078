CREATE PROCEDURE qryMMSBankingSettings_GetByDescription(IN bankingDescription VARCHAR(100))
SELECT s.* FROM BankingSettings s WHERE s.Description = bankingDescription ORDER BY s.BankingSettingsID;
