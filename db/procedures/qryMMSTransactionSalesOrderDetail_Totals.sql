CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_Totals(IN tX_num BIGINT)
-- The order's line count, quantity and value, with its freight and discount
SELECT o.TransactionSalesOrderID, COUNT(d.TransactionSalesOrderDetailID) AS LineCount, IFNULL(SUM(d.fOrdered_qty), 0) AS TotalQty,
  IFNULL(SUM(d.fOrdered_qty * d.mUnitPrice_amt), 0) AS TotalAmount, o.Freight, o.Discount
FROM TransactionSalesOrder o LEFT JOIN TransactionSalesOrderDetail d ON d.TransactionSalesOrderID = o.TransactionSalesOrderID
WHERE o.TransactionSalesOrderID = tX_num GROUP BY o.TransactionSalesOrderID, o.Freight, o.Discount;
