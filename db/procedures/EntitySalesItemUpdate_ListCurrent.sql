CREATE PROCEDURE EntitySalesItemUpdate_ListCurrent(IN entityID BIGINT, IN updateStatus TINYINT UNSIGNED, IN updateStatus2 TINYINT UNSIGNED, IN startDate DATETIME, IN endDate DATETIME)
  SELECT u.EntitySalesItemUpdateID, u.EntityID, u.SalesItemID, u.ApplyDate, u.UpdateStatus, u.UpdateType, u.SalesUnitPrice, u.SalesUnitPrice2, u.SalesUnitPrice3 FROM EntitySalesItemUpdate u
  WHERE u.EntityID = entityID AND u.UpdateStatus IN (updateStatus, updateStatus2) AND u.ApplyDate BETWEEN startDate AND endDate
  ORDER BY u.ApplyDate, u.SalesItemID, u.EntitySalesItemUpdateID;
