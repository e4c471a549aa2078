-- the item's pending and pre-applied updates due by the apply date are overridden
CREATE PROCEDURE EntitySalesItemUpdate_UpdateStatusByEntityItemDate(IN entityID BIGINT, IN salesItemID BIGINT, IN pendingStatus TINYINT UNSIGNED, IN preAppliedStatus TINYINT UNSIGNED,
  IN overriddenStatus TINYINT UNSIGNED, IN applyDate DATETIME)
  UPDATE EntitySalesItemUpdate u SET u.UpdateStatus = overriddenStatus
  WHERE u.EntityID = entityID AND u.SalesItemID = salesItemID AND u.UpdateStatus IN (pendingStatus, preAppliedStatus) AND u.ApplyDate <= applyDate;
