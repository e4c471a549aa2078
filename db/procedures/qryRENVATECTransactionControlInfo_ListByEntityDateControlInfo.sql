CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListByEntityDateControlInfo(IN entityID BIGINT, IN businessDay DATETIME, IN controlInfo VARCHAR(100))
SELECT t.*, c.Description FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.BusinessDay = DATE(businessDay) AND c.Description = controlInfo ORDER BY t.TransactionDate;
