CREATE PROCEDURE qryRENVATECReportData_StoreRemovedItems(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the items the store stopped stocking (discontinued) from startDate to endDate
SELECT e.ItemID, i.ItemCode, i.Description, e.DiscontinueDate, e.InUse FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND DATE(e.DiscontinueDate) BETWEEN DATE(startDate) AND DATE(endDate)
ORDER BY e.DiscontinueDate, i.ItemCode;
