DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder(IN transactionSupplyOrderID BIGINT, OUT functionReturnValue INT)
BEGIN
  -- A fulfillment order, ordered now, at the centre that supplies as the supply order's vendor, with a line for each of the order's lines; required for dispatch when the
  -- order is required, for packing and picking the centre's lead times (hours) before; its number, 0 when the vendor is no centre
  SET functionReturnValue = 0;
  INSERT INTO TransactionFulfillmentOrder (FulfillmentCentreID, TransactionSupplyOrderID, EntityID, FulfillmentStatus, CreateDate, RequiredDispatchDate, RequiredPackDate, RequiredPickDate)
  SELECT c.FulfillmentCentreID, so.iTransaction_num, so.EntityID, 0, NOW(), so.iRequired_dt - INTERVAL c.DefaultDispatchLeadTime HOUR,
    so.iRequired_dt - INTERVAL (c.DefaultDispatchLeadTime + c.DefaultPackLeadTime) HOUR, so.iRequired_dt - INTERVAL (c.DefaultDispatchLeadTime + c.DefaultPackLeadTime + c.DefaultPickLeadTime) HOUR
  FROM TransactionSupplyOrder so JOIN FulfillmentCentre c ON c.VendorID = so.sVendor_cd WHERE so.iTransaction_num = transactionSupplyOrderID
  ORDER BY c.FulfillmentCentreID LIMIT 1;
  IF ROW_COUNT() > 0 THEN
    SET functionReturnValue = LAST_INSERT_ID();
    INSERT INTO TransactionFulfillmentOrderDetail (TransactionFulfillmentOrderID, TransactionSupplyOrderDetailID, ItemID, OrderItemCode, OrderPurchaseUnitCode, OrderItemConvRate,
      OrderSaleUnitPrice, RequiredDate, FulfillmentDetailStatus, OrderQty)
    SELECT functionReturnValue, d.TransactionSupplyOrderDetailID, d.ItemID, d.sItem_cd, d.sSellUnit_cd, d.fConversionRate, d.mSellUnitPrice_amt, so.iRequired_dt, 0, d.fOrdered_qty
    FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder so ON so.iTransaction_num = d.iTransaction_num WHERE d.iTransaction_num = transactionSupplyOrderID
    ORDER BY d.TransactionSupplyOrderDetailID;
  END IF;
END//
DELIMITER ;
