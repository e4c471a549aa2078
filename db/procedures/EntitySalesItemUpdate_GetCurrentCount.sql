CREATE PROCEDURE EntitySalesItemUpdate_GetCurrentCount(IN entityID BIGINT, IN updateStatus TINYINT UNSIGNED, IN updateStatus2 TINYINT UNSIGNED, IN startDate DATETIME, IN endDate DATETIME)
  SELECT CAST(COUNT(*) AS SIGNED) FROM EntitySalesItemUpdate u
  WHERE u.EntityID = entityID AND u.UpdateStatus IN (updateStatus, updateStatus2) AND u.ApplyDate BETWEEN startDate AND endDate;
