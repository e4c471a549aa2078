CREATE PROCEDURE qryRENVATECFulfillmentCentre_ListItemsForAllocation(IN fulfillmentCentreID INT, IN itemGroupID BIGINT, IN approvedOrdersOnly BOOLEAN)
-- The items of the group that the centre's orders wait for (lines on backorder; approved orders only when asked).
SELECT DISTINCT i.ItemID, i.ItemCode, i.Description, i.ItemGroupID FROM TransactionFulfillmentOrder o
JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID JOIN Item i ON i.ItemID = d.ItemID
WHERE o.FulfillmentCentreID = fulfillmentCentreID AND d.FulfillmentDetailStatus = 5 AND d.BackorderQty > 0 AND o.FulfillmentStatus <> 2 AND (NOT approvedOrdersOnly OR o.FulfillmentStatus <> 0) AND i.ItemGroupID = itemGroupID ORDER BY i.Description, i.ItemID;
