CREATE PROCEDURE qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation(IN fulfillmentCentreID INT, IN itemGroupID BIGINT, IN itemID BIGINT, IN approvedOrdersOnly BOOLEAN, IN supplyOrderID BIGINT)
-- The lines of the item waiting for allocation on the centre's order for the supply order.
SELECT d.TransactionFulfillmentOrderDetailID, d.TransactionFulfillmentOrderID, d.TransactionSupplyOrderDetailID, d.ItemID, d.OrderItemCode, d.OrderPurchaseUnitCode, d.OrderItemConvRate, d.OrderSaleUnitPrice, d.RequiredDate,
  d.FulfillmentDetailStatus, d.OrderQty, d.CommitedQty, d.AllocateQty, d.BackorderQty, d.PickQty, d.PackQty, d.DispatchQty, d.ReturnQty, d.HasGeneratedProductionOrder, d.GeneratedProductionOrderID, d.HasGeneratedSupplyOrder, d.GeneratedSupplyOrderID FROM TransactionFulfillmentOrder o
JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID JOIN Item i ON i.ItemID = d.ItemID
WHERE o.FulfillmentCentreID = fulfillmentCentreID AND d.FulfillmentDetailStatus = 5 AND d.BackorderQty > 0 AND o.FulfillmentStatus <> 2 AND (NOT approvedOrdersOnly OR o.FulfillmentStatus <> 0) AND i.ItemGroupID = itemGroupID AND d.ItemID = itemID AND o.TransactionSupplyOrderID = supplyOrderID
ORDER BY d.RequiredDate, d.TransactionFulfillmentOrderDetailID;
