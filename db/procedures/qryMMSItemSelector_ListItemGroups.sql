CREATE PROCEDURE qryMMSItemSelector_ListItemGroups(IN vendorID BIGINT, IN entityID BIGINT, IN onceOffVendor BOOLEAN, IN orderClassID INT, IN showRestrictedOrder BOOLEAN,
  IN showLocalOrderOnly BOOLEAN, IN showActiveVendorEntityItem INT, IN fromDate DATETIME)
-- Groups of the items that the vendor supplies to the store (a once-off vendor: any item in use there), of the order class (0: any);
-- restricted items when asked; local order items only when asked; vendor store items 0: all, 1: active at fromDate, 2: discontinued by then
SELECT DISTINCT g.ItemGroupID, g.ItemGroup, g.Description FROM Item i
JOIN EntityItem ei ON ei.ItemID = i.ItemID AND ei.EntityID = entityID AND ei.InUse
JOIN ItemGroup g ON g.ItemGroupID = i.ItemGroupID
LEFT JOIN VendorEntityItem vei ON vei.VendorID = vendorID AND vei.EntityID = entityID AND vei.ItemID = i.ItemID
WHERE (onceOffVendor OR vei.VendorEntityItemID IS NOT NULL) AND (orderClassID = 0 OR i.OrderClassID = orderClassID)
  AND (showRestrictedOrder OR IFNULL(vei.RestrictedOrder, 0) = 0) AND (NOT showLocalOrderOnly OR i.LocalOrderItem IN ('1', 'True'))
  AND (showActiveVendorEntityItem = 0
    OR (showActiveVendorEntityItem = 1 AND IFNULL(vei.IntroductionDate, fromDate) <= fromDate AND IFNULL(vei.DiscontinueDate, fromDate + INTERVAL 1 DAY) > fromDate)
    OR (showActiveVendorEntityItem = 2 AND vei.DiscontinueDate <= fromDate))
ORDER BY g.ItemGroup, g.ItemGroupID;
