CREATE PROCEDURE qryMMSAccountSalesItemMappings_List()
SELECT m.SalesItemMappingID, m.SalesItemMapping FROM AccountSalesItemMapping m ORDER BY m.SalesItemMappingID;
