CREATE PROCEDURE qryMMSTransactionCashAccountability_DataGridSelect(IN entityID BIGINT, IN cashAccountabilityStartDate DATETIME, IN cashAccountabilityEndDate DATETIME, IN `type` VARCHAR(50))
SELECT t.*, r.ReasonGroup, r.`Type`
FROM TransactionCashAccountability t JOIN CashAccountabilityReason r ON r.ReasonID = t.ReasonID
WHERE t.EntityID = entityID AND t.CashAccountabilityDate >= cashAccountabilityStartDate AND t.CashAccountabilityDate < cashAccountabilityEndDate + INTERVAL 1 DAY AND r.`Type` = `type`
ORDER BY t.CashAccountabilityDate, t.TransactionCashAccountabilityID;
