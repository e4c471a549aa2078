CREATE PROCEDURE qryMMSCashUpSettings_ListByCashupSettingsID(IN cashupSettingsID BIGINT)
SELECT s.* FROM CashUpSettings s WHERE s.CashupSettingsID = cashupSettingsID;
