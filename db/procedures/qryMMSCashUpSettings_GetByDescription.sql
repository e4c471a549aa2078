CREATE PROCEDURE qryMMSCashUpSettings_GetByDescription(IN cashupDescription VARCHAR(100))
SELECT s.* FROM CashUpSettings s WHERE s.Description = cashupDescription ORDER BY s.CashupSettingsID;
