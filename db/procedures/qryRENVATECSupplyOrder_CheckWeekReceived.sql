DELIMITER //
CREATE PROCEDURE qryRENVATECSupplyOrder_CheckWeekReceived(IN entityId BIGINT, IN endDate DATETIME, OUT allReceived INT)
BEGIN
  -- 1 when every order of the store due in the week that ends on endDate is received, invoiced or cancelled; else 0.
  SELECT IF(COUNT(*) = 0, 1, 0) INTO allReceived FROM TransactionSupplyOrder o
  WHERE o.EntityID = entityId AND o.iRequired_dt >= DATE_SUB(DATE(endDate), INTERVAL 6 DAY) AND o.iRequired_dt < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
    AND o.sStatus NOT IN ('Received', 'Invoiced', 'Cancelled');
END//
DELIMITER ;
