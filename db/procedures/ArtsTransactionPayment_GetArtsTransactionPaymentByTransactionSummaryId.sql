CREATE PROCEDURE ArtsTransactionPayment_GetArtsTransactionPaymentByTransactionSummaryId(IN transactionSummaryId BIGINT, IN exportEntityId BIGINT, IN accSystemId BIGINT)
SELECT p.TransactionPaymentID, p.TransactionSummaryID, p.PaymentTypeID, t.Code, p.Amount, p.Quantity, p.SequenceNo, m.AccountNumber
FROM TransactionPayment p LEFT JOIN PaymentType t ON t.PaymentTypeID = p.PaymentTypeID
LEFT JOIN EntityAccSystemPaymentTypeMapping m ON m.ExportEntityID = exportEntityId AND m.AccSystemID = accSystemId AND m.PaymentTypeID = p.PaymentTypeID
WHERE p.TransactionSummaryID = transactionSummaryId
ORDER BY p.SequenceNo, p.TransactionPaymentID;
