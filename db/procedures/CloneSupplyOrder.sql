DELIMITER //
CREATE PROCEDURE CloneSupplyOrder(IN id BIGINT, IN applyDate DATETIME, IN originalApplyDate DATETIME)
BEGIN
  -- A copy of the supply order, open, entered now and applying at the date given, its required date moved as far as the apply date moved from the original one;
  -- the copy's number, 0 when the order is unknown
  INSERT INTO TransactionSupplyOrder (EntityID, sVendor_cd, iEntry_dt, iRequired_dt, iApply_dt, sStatus, iStatus_typ, TransactionSalesOrderID, TransactionFulfillmentOrderID, OrderNote, EnteredBy)
  SELECT o.EntityID, o.sVendor_cd, NOW(), o.iRequired_dt + INTERVAL TIMESTAMPDIFF(SECOND, originalApplyDate, applyDate) SECOND, applyDate, 'Open', 0, o.TransactionSalesOrderID,
    o.TransactionFulfillmentOrderID, o.OrderNote, o.EnteredBy
  FROM TransactionSupplyOrder o WHERE o.iTransaction_num = id;
  SELECT IF(ROW_COUNT() > 0, LAST_INSERT_ID(), 0) AS iTransaction_num;
END//
DELIMITER ;
