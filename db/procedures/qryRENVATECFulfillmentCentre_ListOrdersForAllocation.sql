CREATE PROCEDURE qryRENVATECFulfillmentCentre_ListOrdersForAllocation(IN fulfillmentCentreID INT, IN itemGroupID BIGINT, IN itemID BIGINT, IN approvedOrdersOnly BOOLEAN)
-- The centre's orders with a line of the item (of the group) on backorder, oldest first, with the ordering store's name.
SELECT o.TransactionSupplyOrderID, e.Entity, MIN(d.RequiredDate) AS RequiredDate FROM TransactionFulfillmentOrder o
JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID JOIN Item i ON i.ItemID = d.ItemID LEFT JOIN Entity e ON e.EntityID = o.EntityID
WHERE o.FulfillmentCentreID = fulfillmentCentreID AND d.FulfillmentDetailStatus = 5 AND d.BackorderQty > 0 AND o.FulfillmentStatus <> 2 AND (NOT approvedOrdersOnly OR o.FulfillmentStatus <> 0) AND i.ItemGroupID = itemGroupID AND d.ItemID = itemID
GROUP BY o.TransactionFulfillmentOrderID, o.TransactionSupplyOrderID, e.Entity ORDER BY MIN(d.RequiredDate), o.TransactionSupplyOrderID;
