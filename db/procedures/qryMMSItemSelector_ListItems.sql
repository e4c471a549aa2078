CREATE PROCEDURE qryMMSItemSelector_ListItems(IN itemGroupID BIGINT, IN vendorID BIGINT, IN entityID BIGINT, IN displayVendorCode BOOLEAN, IN displayPurchaseUnit BOOLEAN,
  IN onceOffVendor BOOLEAN, IN orderClassId INT, IN showRestrictedOrder BOOLEAN, IN showLocalOrderOnly BOOLEAN, IN showActiveVendorEntityItem INT,
  IN matchingText VARCHAR(255), IN fromDate DATETIME)
-- The group's items (0: all groups) as qryMMSItemSelector_ListItemGroups selects them, matching the text; listed as "code : description [purchase unit]",
-- the vendor's code and purchase unit when asked
SELECT i.ItemID, vi.VendorItemID, vei.VendorEntityItemID,
  CONCAT(IF(displayVendorCode, IFNULL(vei.VendorCode, IFNULL(vi.VendorCode, i.ItemCode)), i.ItemCode), ' : ', i.Description,
    IF(displayPurchaseUnit, CONCAT(' [', IFNULL(vei.PurchaseUnit, IFNULL(ei.PurchaseUnit, i.PurchaseUnit)), ']'), '')) AS ListItemText
FROM Item i
JOIN EntityItem ei ON ei.ItemID = i.ItemID AND ei.EntityID = entityID AND ei.InUse
LEFT JOIN VendorEntityItem vei ON vei.VendorID = vendorID AND vei.EntityID = entityID AND vei.ItemID = i.ItemID
LEFT JOIN VendorItem vi ON vi.VendorID = vendorID AND vi.ItemID = i.ItemID
WHERE (itemGroupID = 0 OR i.ItemGroupID = itemGroupID) AND (onceOffVendor OR vei.VendorEntityItemID IS NOT NULL) AND (orderClassId = 0 OR i.OrderClassID = orderClassId)
  AND (showRestrictedOrder OR IFNULL(vei.RestrictedOrder, 0) = 0) AND (NOT showLocalOrderOnly OR i.LocalOrderItem IN ('1', 'True'))
  AND (showActiveVendorEntityItem = 0
    OR (showActiveVendorEntityItem = 1 AND IFNULL(vei.IntroductionDate, fromDate) <= fromDate AND IFNULL(vei.DiscontinueDate, fromDate + INTERVAL 1 DAY) > fromDate)
    OR (showActiveVendorEntityItem = 2 AND vei.DiscontinueDate <= fromDate))
  AND (IFNULL(matchingText, '') = '' OR i.ItemCode LIKE CONCAT('%', matchingText, '%') OR i.Description LIKE CONCAT('%', matchingText, '%')
    OR IFNULL(vei.VendorCode, vi.VendorCode) LIKE CONCAT('%', matchingText, '%'))
ORDER BY i.Description, i.ItemID;
