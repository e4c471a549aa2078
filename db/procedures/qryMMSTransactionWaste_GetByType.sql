CREATE PROCEDURE qryMMSTransactionWaste_GetByType(IN entityID BIGINT, IN startDateTime DATETIME, IN endDateTime DATETIME, IN type VARCHAR(50), IN includeSalesCategory TEXT, IN excludeSalesCategory TEXT, IN useBusinessDayLogic BOOLEAN)
-- The store's waste of the type in the range (by business day: whole days), of the sales categories included (comma-separated; none: all) less those excluded.
SELECT w.*, s.ItemCode, s.Description, s.SalesCategoryID
FROM TransactionWaste w LEFT JOIN SalesItem s ON s.SalesItemID = w.SalesItemID
WHERE w.EntityID = entityID AND w.`Type` = type
  AND IF(useBusinessDayLogic, DATE(w.WasteDate) BETWEEN DATE(startDateTime) AND DATE(endDateTime), w.WasteDate BETWEEN startDateTime AND endDateTime)
  AND (COALESCE(includeSalesCategory, '') = '' OR FIND_IN_SET(s.SalesCategoryID, REPLACE(includeSalesCategory, ' ', '')))
  AND (COALESCE(excludeSalesCategory, '') = '' OR NOT FIND_IN_SET(COALESCE(s.SalesCategoryID, ''), REPLACE(excludeSalesCategory, ' ', '')))
ORDER BY w.WasteDate, w.TransactionWasteID;
