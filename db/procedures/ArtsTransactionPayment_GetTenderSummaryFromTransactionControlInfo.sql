CREATE PROCEDURE ArtsTransactionPayment_GetTenderSummaryFromTransactionControlInfo(IN entityId BIGINT, IN businessDay DATETIME)
SELECT c.ControlInfoID, i.Description, SUM(c.ControlInfoAmount) AS Amount, SUM(c.ControlInfoCount) AS Quantity
FROM TransactionControlInfo c LEFT JOIN ControlInfo i ON i.ControlInfoID = c.ControlInfoID
WHERE c.EntityID = entityId AND c.TransactionDate >= DATE(businessDay) AND c.TransactionDate < DATE(businessDay) + INTERVAL 1 DAY
GROUP BY c.ControlInfoID, i.Description
ORDER BY c.ControlInfoID;
