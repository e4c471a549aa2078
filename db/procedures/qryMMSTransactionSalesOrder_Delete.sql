DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrder_Delete(IN id BIGINT)
BEGIN
  DELETE FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderDetail.TransactionSalesOrderID = id;
  DELETE FROM TransactionSalesOrder WHERE TransactionSalesOrder.TransactionSalesOrderID = id;
END//
DELIMITER ;
