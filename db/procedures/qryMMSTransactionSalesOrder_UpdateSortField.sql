CREATE PROCEDURE qryMMSTransactionSalesOrder_UpdateSortField(IN id BIGINT, IN customSortByField INT, IN customerSortDirection INT)
UPDATE TransactionSalesOrder so SET so.CustomSortByField = customSortByField, so.CustomerSortDirection = customerSortDirection WHERE so.TransactionSalesOrderID = id;
