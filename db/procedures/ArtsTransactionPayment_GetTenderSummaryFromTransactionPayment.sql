CREATE PROCEDURE ArtsTransactionPayment_GetTenderSummaryFromTransactionPayment(IN entityId BIGINT, IN businessDay DATETIME, IN exportEntityId BIGINT, IN accSystemId BIGINT)
SELECT p.PaymentTypeID, t.Code, t.Description, SUM(p.Amount) AS Amount, SUM(p.Quantity) AS Quantity, m.AccountNumber
FROM TransactionPayment p JOIN TransactionSummary s ON s.TransactionSummaryID = p.TransactionSummaryID
LEFT JOIN PaymentType t ON t.PaymentTypeID = p.PaymentTypeID
LEFT JOIN EntityAccSystemPaymentTypeMapping m ON m.ExportEntityID = exportEntityId AND m.AccSystemID = accSystemId AND m.PaymentTypeID = p.PaymentTypeID
WHERE s.EntityID = entityId AND s.TransactionDate >= DATE(businessDay) AND s.TransactionDate < DATE(businessDay) + INTERVAL 1 DAY
GROUP BY p.PaymentTypeID, t.Code, t.Description, m.AccountNumber
ORDER BY p.PaymentTypeID;
