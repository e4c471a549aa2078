CREATE PROCEDURE qryMMSVendorEntityItem_ListEntityItemStatus(IN vendorId BIGINT, IN entityId BIGINT, IN entityTime DATETIME, IN userHasOverridePermission BOOLEAN)
-- The vendor's items at the store with their status at the store's time (NotIntroduced, Discontinued, Restricted, Active) and whether the user may order them:
-- restricted items only with the override permission
SELECT v.VendorEntityItemID, v.ItemID, i.ItemCode, i.Description, v.VendorCode, v.IntroductionDate, v.DiscontinueDate, v.RestrictedOrder,
  CASE WHEN v.IntroductionDate > entityTime THEN 'NotIntroduced' WHEN v.DiscontinueDate <= entityTime THEN 'Discontinued' WHEN v.RestrictedOrder <> 0 THEN 'Restricted' ELSE 'Active' END AS Status,
  IFNULL(v.IntroductionDate, entityTime) <= entityTime AND IFNULL(v.DiscontinueDate, entityTime + INTERVAL 1 DAY) > entityTime AND (v.RestrictedOrder = 0 OR userHasOverridePermission) AS CanOrder
FROM VendorEntityItem v JOIN Item i ON i.ItemID = v.ItemID
WHERE v.VendorID = vendorId AND v.EntityID = entityId
ORDER BY i.Description, v.VendorEntityItemID;
