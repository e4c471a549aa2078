CREATE PROCEDURE EntitySalesItemUpdate_ListExceptStatusByDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN status TINYINT UNSIGNED)
  SELECT u.EntitySalesItemUpdateID, u.EntityID, u.SalesItemID, u.ApplyDate, u.UpdateStatus, u.UpdateType, u.SalesUnitPrice, u.SalesUnitPrice2, u.SalesUnitPrice3 FROM EntitySalesItemUpdate u
  WHERE u.EntityID = entityID AND u.ApplyDate BETWEEN startDate AND endDate AND u.UpdateStatus <> status
  ORDER BY u.ApplyDate, u.SalesItemID, u.EntitySalesItemUpdateID;
