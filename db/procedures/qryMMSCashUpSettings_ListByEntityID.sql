CREATE PROCEDURE qryMMSCashUpSettings_ListByEntityID(IN entityID BIGINT)
SELECT s.* FROM CashUpSettings s JOIN EntityCashupSettings e ON e.CashUpSettingsID = s.CashupSettingsID WHERE e.EntityID = entityID;
