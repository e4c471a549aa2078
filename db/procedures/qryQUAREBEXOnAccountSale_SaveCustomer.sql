DELIMITER //
CREATE PROCEDURE qryQUAREBEXOnAccountSale_SaveCustomer(IN entityId BIGINT, IN transactionTime DATETIME, IN posTransactionId BIGINT, IN userId BIGINT)
BEGIN
  -- the polled sale is booked (once) to its customer, who is saved (created when new) with the balance of its bookings
  INSERT INTO CFACustomerBalanceEvent (CFAOnAccountSaleID, EntityID, CustomerID, EventDate, Amount)
  SELECT s.CFAOnAccountSaleID, s.EntityID, s.CustomerID, s.BusinessDate, s.SaleAmount + COALESCE(s.SalesTax, 0) FROM CFAOnAccountSale s
  WHERE s.EntityID = entityId AND s.TransactionID = CAST(posTransactionId AS CHAR) AND DATE(s.BusinessDate) = DATE(transactionTime)
    AND NOT EXISTS (SELECT 1 FROM CFACustomerBalanceEvent e WHERE e.CFAOnAccountSaleID = s.CFAOnAccountSaleID);
  INSERT INTO CFACustomer (EntityID, CustomerID, CustomerName, Balance, UserID)
  SELECT s.EntityID, s.CustomerID, s.CustomerName, (SELECT SUM(e.Amount) FROM CFACustomerBalanceEvent e WHERE e.EntityID = s.EntityID AND e.CustomerID = s.CustomerID), userId FROM CFAOnAccountSale s
  WHERE s.EntityID = entityId AND s.TransactionID = CAST(posTransactionId AS CHAR) AND DATE(s.BusinessDate) = DATE(transactionTime)
  ON DUPLICATE KEY UPDATE CustomerName = VALUES(CustomerName), Balance = VALUES(Balance), UserID = VALUES(UserID);
END //
DELIMITER ;
