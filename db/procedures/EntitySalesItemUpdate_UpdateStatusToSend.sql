-- the item's pre-applied updates due by the apply date are to be sent
CREATE PROCEDURE EntitySalesItemUpdate_UpdateStatusToSend(IN entityID BIGINT, IN salesItemID BIGINT, IN preAppliedStatus TINYINT UNSIGNED, IN sendStatus TINYINT UNSIGNED, IN applyDate DATETIME)
  UPDATE EntitySalesItemUpdate u SET u.UpdateStatus = sendStatus
  WHERE u.EntityID = entityID AND u.SalesItemID = salesItemID AND u.UpdateStatus = preAppliedStatus AND u.ApplyDate <= applyDate;
