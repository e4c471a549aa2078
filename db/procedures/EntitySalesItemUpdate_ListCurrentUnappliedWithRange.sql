-- the rows startRow to endRow (from 1) of EntitySalesItemUpdate_ListCurrent
CREATE PROCEDURE EntitySalesItemUpdate_ListCurrentUnappliedWithRange(IN entityID BIGINT, IN updateStatus TINYINT UNSIGNED, IN updateStatus2 TINYINT UNSIGNED, IN startDate DATETIME, IN endDate DATETIME,
  IN startRow INT, IN endRow INT)
  SELECT t.EntitySalesItemUpdateID, t.EntityID, t.SalesItemID, t.ApplyDate, t.UpdateStatus, t.UpdateType, t.SalesUnitPrice, t.SalesUnitPrice2, t.SalesUnitPrice3
  FROM (SELECT u.EntitySalesItemUpdateID, u.EntityID, u.SalesItemID, u.ApplyDate, u.UpdateStatus, u.UpdateType, u.SalesUnitPrice, u.SalesUnitPrice2, u.SalesUnitPrice3, ROW_NUMBER() OVER (ORDER BY u.ApplyDate, u.SalesItemID, u.EntitySalesItemUpdateID) AS RowNumber
        FROM EntitySalesItemUpdate u
        WHERE u.EntityID = entityID AND u.UpdateStatus IN (updateStatus, updateStatus2) AND u.ApplyDate BETWEEN startDate AND endDate) t
  WHERE t.RowNumber BETWEEN startRow AND endRow ORDER BY t.RowNumber;
