CREATE PROCEDURE qryMMSTransactionEntityFeeSummaryDetail_Insert(IN summaryId BIGINT, IN `Date` DATETIME, IN FeeApplyBase DECIMAL(38,4), IN CurrentFee DOUBLE, IN IsInConcession BOOLEAN,
  IN ConcEntityFeeID BIGINT, IN ConcStartDate DATETIME, IN FeeNetTotal DECIMAL(19,4), IN FeeTax DECIMAL(19,4), IN FeeTotal DECIMAL(19,4))
INSERT INTO TransactionEntityFeeSummaryDetail (TransactionEntityFeeSummaryID, `Date`, FeeApplyBase, CurrentFee, IsInConcession, ConcEntityFeeID, ConcStartDate, FeeNetTotal, FeeTax, FeeTotal)
VALUES (summaryId, `Date`, NULLIF(FeeApplyBase, -79228162514264337593543950335), CurrentFee, IFNULL(IsInConcession, FALSE), ConcEntityFeeID, ConcStartDate, FeeNetTotal, FeeTax, FeeTotal);
