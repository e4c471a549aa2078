CREATE PROCEDURE qryMMSTransactionEntityFeeSummaryDetail_ListBySummaryID(IN transactionEntityFeeSummaryID BIGINT)
SELECT d.`Date`, d.FeeApplyBase, d.CurrentFee, d.IsInConcession, d.ConcEntityFeeID, d.ConcStartDate, d.FeeNetTotal, d.FeeTax, d.FeeTotal
FROM TransactionEntityFeeSummaryDetail d WHERE d.TransactionEntityFeeSummaryID = transactionEntityFeeSummaryID ORDER BY d.`Date`;
