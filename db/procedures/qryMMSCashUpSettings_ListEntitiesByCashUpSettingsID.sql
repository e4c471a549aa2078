CREATE PROCEDURE qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID(IN cashupSettingsID BIGINT)
SELECT e.EntityID, n.Entity, n.StoreNumber FROM EntityCashupSettings e LEFT JOIN Entity n ON n.EntityID = e.EntityID WHERE e.CashUpSettingsID = cashupSettingsID ORDER BY e.EntityID;
