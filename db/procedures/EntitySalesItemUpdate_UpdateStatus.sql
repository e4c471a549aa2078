CREATE PROCEDURE EntitySalesItemUpdate_UpdateStatus(IN entityID BIGINT, IN searchStatus TINYINT UNSIGNED, IN newStatus TINYINT UNSIGNED)
  UPDATE EntitySalesItemUpdate u SET u.UpdateStatus = newStatus WHERE u.EntityID = entityID AND u.UpdateStatus = searchStatus;
