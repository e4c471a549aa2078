DELIMITER //
CREATE PROCEDURE qryMMSReportMeasure_CreateForStoreForDay(IN entityId INT, IN typeId BIGINT, IN parentId BIGINT, IN day DATETIME)
BEGIN
  -- the store's measure of the type for the day (its net sales and customers), made afresh
  DELETE m FROM ReportMeasure m WHERE m.EntityID = entityId AND m.TypeID = typeId AND m.MeasureDate = DATE(day);
  INSERT INTO ReportMeasure (EntityID, TypeID, ParentID, MeasureDate, NetSales, Customers)
  SELECT entityId, typeId, parentId, DATE(day), COALESCE(SUM(s.NetSales), 0), COALESCE(SUM(s.CustomerCount), 0)
  FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= DATE(day) AND s.TransactionDate < DATE(day) + INTERVAL 1 DAY;
END //
DELIMITER ;
