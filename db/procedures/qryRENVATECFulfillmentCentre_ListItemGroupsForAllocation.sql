CREATE PROCEDURE qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation(IN fulfillmentCentreID INT, IN approvedOrdersOnly BOOLEAN)
-- The groups of the items that the centre's orders wait for (lines on backorder; approved orders only when asked), as qryRENVATECFulfillmentCentre_ListItemsForAllocation
SELECT g.* FROM ItemGroup g WHERE EXISTS (SELECT 1 FROM TransactionFulfillmentOrder o JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID
  JOIN Item i ON i.ItemID = d.ItemID WHERE o.FulfillmentCentreID = fulfillmentCentreID AND d.FulfillmentDetailStatus = 5 AND d.BackorderQty > 0 AND o.FulfillmentStatus <> 2
  AND (NOT approvedOrdersOnly OR o.FulfillmentStatus <> 0) AND i.ItemGroupID = g.ItemGroupID)
ORDER BY g.ItemGroup, g.ItemGroupID;
