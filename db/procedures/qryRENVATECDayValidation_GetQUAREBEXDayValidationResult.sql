DROP PROCEDURE IF EXISTS qryRENVATECDayValidation_GetQUAREBEXDayValidationResult;
CREATE PROCEDURE qryRENVATECDayValidation_GetQUAREBEXDayValidationResult(IN entityID BIGINT, IN businessDay DATETIME)
-- the POS's end-of-day checksum against the day's polled transactions
SELECT v.ChecksumDebitTotal, v.ChecksumTranCount,
  (SELECT IFNULL(SUM(s.GrossSales), 0) FROM TransactionSummary s WHERE s.EntityID = v.EntityID AND DATE(s.TransactionDate) = v.BusinessDay) AS TotalCheckSumAmount,
  (SELECT COUNT(*) FROM TransactionSummary s WHERE s.EntityID = v.EntityID AND DATE(s.TransactionDate) = v.BusinessDay) AS TotalCheckSumCount
FROM DayValidation v WHERE v.EntityID = entityID AND v.BusinessDay = DATE(businessDay);
