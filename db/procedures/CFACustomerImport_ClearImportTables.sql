CREATE PROCEDURE CFACustomerImport_ClearImportTables()
DELETE FROM CFACustomerImport;
