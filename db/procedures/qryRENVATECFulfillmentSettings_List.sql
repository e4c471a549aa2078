CREATE PROCEDURE qryRENVATECFulfillmentSettings_List()
SELECT s.FulfillmentSettingsID, s.IncludePick, s.IncludePack, s.OrderQuickFilterList FROM FulfillmentSettings s ORDER BY s.FulfillmentSettingsID;
