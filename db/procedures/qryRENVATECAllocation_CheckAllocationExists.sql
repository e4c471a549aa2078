DELIMITER //
CREATE PROCEDURE qryRENVATECAllocation_CheckAllocationExists(IN entityId BIGINT, IN vendorItemCode VARCHAR(50), IN allocationStart DATETIME, IN allocationEnd DATETIME, OUT existanceCommentInfo TEXT)
BEGIN
  -- A comment naming the store's allocations of the vendor item that overlap the range; NULL when there are none.
  SELECT CONCAT('an allocation already exists from ', GROUP_CONCAT(CONCAT(DATE_FORMAT(a.AllocationStart, '%Y-%m-%d'), ' to ', DATE_FORMAT(a.AllocationEnd, '%Y-%m-%d')) ORDER BY a.AllocationStart SEPARATOR ', '), '.')
  INTO existanceCommentInfo FROM Allocation a
  WHERE a.EntityID = entityId AND a.VendorItemCode = vendorItemCode AND a.AllocationStart <= allocationEnd AND a.AllocationEnd >= allocationStart
  HAVING COUNT(*) > 0;
END//
DELIMITER ;
