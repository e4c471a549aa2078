CREATE PROCEDURE ArtsTransactionPayment_GetArtsTransactionPaymentByTransactionControlInfo(IN transactionSummaryId BIGINT)
SELECT c.TransactionControlInfoID, c.ControlInfoID, i.Description, c.ControlInfoAmount AS Amount, c.ControlInfoCount AS Quantity
FROM TransactionControlInfo c LEFT JOIN ControlInfo i ON i.ControlInfoID = c.ControlInfoID
WHERE c.POSTransactionID = transactionSummaryId
ORDER BY c.TransactionControlInfoID;
