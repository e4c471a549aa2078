DELIMITER //
CREATE PROCEDURE qryMMSReportMeasure_Aggregate()
BEGIN
  -- each owner up the entity tree gets, per type and day, the sum of its stores' measures, made afresh
  DELETE FROM ReportMeasure WHERE Aggregated;
  INSERT INTO ReportMeasure (EntityID, TypeID, ParentID, MeasureDate, NetSales, Customers, Aggregated)
  WITH RECURSIVE Owner (StoreID, OwnerID) AS (
    SELECT e.EntityID, e.OwnerEntityID FROM Entity e WHERE e.OwnerEntityID IS NOT NULL AND EXISTS (SELECT 1 FROM ReportMeasure m WHERE m.EntityID = e.EntityID)
    UNION SELECT o.StoreID, e.OwnerEntityID FROM Owner o JOIN Entity e ON e.EntityID = o.OwnerID WHERE e.OwnerEntityID IS NOT NULL)
  SELECT o.OwnerID, m.TypeID, m.ParentID, m.MeasureDate, SUM(m.NetSales), SUM(m.Customers), TRUE
  FROM Owner o JOIN ReportMeasure m ON m.EntityID = o.StoreID GROUP BY o.OwnerID, m.TypeID, m.ParentID, m.MeasureDate;
END //
DELIMITER ;
